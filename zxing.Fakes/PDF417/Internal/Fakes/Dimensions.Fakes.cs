#pragma warning disable 1591

namespace ZXing.PDF417.Internal.Fakes
{
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Shim de Dimensions</summary>
    [ShimClass(typeof(Dimensions))]
    [DebuggerDisplay("Shim de Dimensions")]
    [DebuggerNonUserCode()]
    public class ShimDimensions : ShimBase<Dimensions>
    {
        
        /// <summary>Inicializa uma nova instância da classe de shim sem definir o tipo do shim.</summary>
        public ShimDimensions()
        {
        }
        
        /// <summary>Inicializa uma nova instância da classe de shim usando uma instância existente.</summary>
        /// <param name="instance">Instância existente</param>
        public ShimDimensions(Dimensions instance) : 
                base(instance)
        {
        }
        
        /// <summary>Apagar comportamentos para todos os métodos no tipo.</summary>
        public static void BehaveAsCurrent()
        {
            // Unshimmed Dimensions members run their real code. This includes the property getters
            // of instances that have no per-instance shim.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Especifica que os métodos não implementados devem lançar uma exceção.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Any Dimensions member reached without a delegate throws. A test can use this to
            // learn which getters the code under test actually reads.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Obtém ou define o comportamento do shim.O comportamento deve implementar o <see cref="IShimBehavior" /> interface.Padrão retorna o valor padrão para cada método.</summary>
        public static IShimBehavior Behavior
        {
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(Dimensions), value);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Dimensions.Dimensions(Int32, Int32, Int32, Int32)" />.</summary>
        public static FakesDelegates.Action<Dimensions, int, int, int, int> ConstructorInt32Int32Int32Int32
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // A null instance makes this constructor shim cover every Dimensions built with
                // four Int32 arguments. The delegate receives the object being constructed, then
                // the four values in declaration order.
                ShimRuntime.SetShimPublicInstance(value, typeof(Dimensions), null, ".ctor", typeof(void), new Type[] {
                            typeof(Int32),
                            typeof(Int32),
                            typeof(Int32),
                            typeof(Int32)});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Dimensions.MaxCols" />.</summary>
        public FakesDelegates.Func<int> MaxColsGet
        {
            [ShimMethod("get_MaxCols", 20)]
            set
            {
                // Uncurrify turns the parameterless delegate into one taking a Dimensions. Passing
                // this.Instance limits the shim to that single object, so other instances keep
                // their own behavior.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<Dimensions, Int32>(), typeof(Dimensions), this.Instance, "get_MaxCols", typeof(Int32), System.Type.EmptyTypes);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Dimensions.MaxRows" />.</summary>
        public FakesDelegates.Func<int> MaxRowsGet
        {
            [ShimMethod("get_MaxRows", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<Dimensions, Int32>(), typeof(Dimensions), this.Instance, "get_MaxRows", typeof(Int32), System.Type.EmptyTypes);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Dimensions.MinCols" />.</summary>
        public FakesDelegates.Func<int> MinColsGet
        {
            [ShimMethod("get_MinCols", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<Dimensions, Int32>(), typeof(Dimensions), this.Instance, "get_MinCols", typeof(Int32), System.Type.EmptyTypes);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Dimensions.MinRows" />.</summary>
        public FakesDelegates.Func<int> MinRowsGet
        {
            [ShimMethod("get_MinRows", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<Dimensions, Int32>(), typeof(Dimensions), this.Instance, "get_MinRows", typeof(Int32), System.Type.EmptyTypes);
            }
        }
        
        /// <summary>
        /// Shims set here pass a null instance and so apply to every Dimensions object. Their
        /// delegates receive the instance being queried as the first argument.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>Gets or sets the fake behavior of <see cref="Dimensions.MaxCols" />.</summary>
            public static FakesDelegates.Func<Dimensions, int> MaxColsGet
            {
                [ShimMethod("get_MaxCols", 20)]
                set
                {
                    // Unlike MaxColsGet on a shim instance, this needs no ShimDimensions object.
                    // It also covers instances created after it is set.
                    ShimRuntime.SetShimPublicInstance(value, typeof(Dimensions), null, "get_MaxCols", typeof(Int32), System.Type.EmptyTypes);
                }
            }
            
            /// <summary>Gets or sets the fake behavior of <see cref="Dimensions.MaxRows" />.</summary>
            public static FakesDelegates.Func<Dimensions, int> MaxRowsGet
            {
                [ShimMethod("get_MaxRows", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(Dimensions), null, "get_MaxRows", typeof(Int32), System.Type.EmptyTypes);
                }
            }
            
            /// <summary>Gets or sets the fake behavior of <see cref="Dimensions.MinCols" />.</summary>
            public static FakesDelegates.Func<Dimensions, int> MinColsGet
            {
                [ShimMethod("get_MinCols", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(Dimensions), null, "get_MinCols", typeof(Int32), System.Type.EmptyTypes);
                }
            }
            
            /// <summary>Gets or sets the fake behavior of <see cref="Dimensions.MinRows" />.</summary>
            public static FakesDelegates.Func<Dimensions, int> MinRowsGet
            {
                [ShimMethod("get_MinRows", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(Dimensions), null, "get_MinRows", typeof(Int32), System.Type.EmptyTypes);
                }
            }
        }
    }
}
#pragma warning restore 1591
