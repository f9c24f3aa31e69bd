#pragma warning disable 1591

namespace ZXing.PDF417.Internal.Fakes
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Shim de PDF417DetectorResult</summary>
    [ShimClass(typeof(PDF417DetectorResult))]
    [DebuggerDisplay("Shim de PDF417DetectorResult")]
    [DebuggerNonUserCode()]
    public class ShimPDF417DetectorResult : ShimBase<PDF417DetectorResult>
    {
        
        /// <summary>Inicializa uma nova instância da classe de shim sem definir o tipo do shim.</summary>
        public ShimPDF417DetectorResult()
        {
        }
        
        /// <summary>Inicializa uma nova instância da classe de shim usando uma instância existente.</summary>
        /// <param name="instance">Instância existente</param>
        public ShimPDF417DetectorResult(PDF417DetectorResult instance) : 
                base(instance)
        {
        }
        
        /// <summary>Apagar comportamentos para todos os métodos no tipo.</summary>
        public static void BehaveAsCurrent()
        {
            // Unshimmed members run their real code on each instance. For example, the Points
            // getter stays real when only Bits is faked.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Especifica que os métodos não implementados devem lançar uma exceção.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Any member reached without a delegate throws. This shows whether the code under test
            // reads Bits, Points or both.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Obtém ou define o comportamento do shim.O comportamento deve implementar o <see cref="IShimBehavior" /> interface.Padrão retorna o valor padrão para cada método.</summary>
        public static IShimBehavior Behavior
        {
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(PDF417DetectorResult), value);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417DetectorResult.Bits" />.</summary>
        public FakesDelegates.Func<ZXing.Common.BitMatrix> BitsGet
        {
            [ShimMethod("get_Bits", 20)]
            set
            {
                // Uncurrify binds the delegate to this.Instance, so only the wrapped result
                // returns the faked BitMatrix. Other results are unaffected.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<PDF417DetectorResult, ZXing.Common.BitMatrix>(), typeof(PDF417DetectorResult), this.Instance, "get_Bits", typeof(ZXing.Common.BitMatrix), System.Type.EmptyTypes);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417DetectorResult.Bits" />.</summary>
        public FakesDelegates.Action<ZXing.Common.BitMatrix> BitsSetBitMatrix
        {
            [ShimMethod("set_Bits", 36)]
            set
            {
                // The Bits setter is non-public, so it goes through SetShimNonPublicInstance while
                // the getter above uses the public call. The visibility passed must match the
                // accessor's.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<PDF417DetectorResult, ZXing.Common.BitMatrix>(), typeof(PDF417DetectorResult), this.Instance, "set_Bits", typeof(void), new Type[] {
                            typeof(ZXing.Common.BitMatrix)});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417DetectorResult.PDF417DetectorResult(ZXing.Common.BitMatrix, System.Collections.Generic.List&lt;ZXing.ResultPoint[]&gt;)" />.</summary>
        public static FakesDelegates.Action<PDF417DetectorResult, ZXing.Common.BitMatrix, List<ZXing.ResultPoint[]>> ConstructorBitMatrixListOfResultPointArray
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // A null instance means every PDF417DetectorResult built from a BitMatrix and a
                // List of ResultPoint arrays runs this delegate instead of the real constructor.
                // The delegate receives the new object first.
                ShimRuntime.SetShimPublicInstance(value, typeof(PDF417DetectorResult), null, ".ctor", typeof(void), new Type[] {
                            typeof(ZXing.Common.BitMatrix),
                            typeof(System.Collections.Generic.List<ZXing.ResultPoint[]>)});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417DetectorResult.Points" />.</summary>
        public FakesDelegates.Func<List<ZXing.ResultPoint[]>> PointsGet
        {
            [ShimMethod("get_Points", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<PDF417DetectorResult, System.Collections.Generic.List<ZXing.ResultPoint[]>>(), typeof(PDF417DetectorResult), this.Instance, "get_Points", typeof(System.Collections.Generic.List<ZXing.ResultPoint[]>), System.Type.EmptyTypes);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417DetectorResult.Points" />.</summary>
        public FakesDelegates.Action<List<ZXing.ResultPoint[]>> PointsSetListOfResultPointArray
        {
            [ShimMethod("set_Points", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<PDF417DetectorResult, System.Collections.Generic.List<ZXing.ResultPoint[]>>(), typeof(PDF417DetectorResult), this.Instance, "set_Points", typeof(void), new Type[] {
                            typeof(System.Collections.Generic.List<ZXing.ResultPoint[]>)});
            }
        }
        
        /// <summary>
        /// These shims pass a null instance and so apply to every PDF417DetectorResult. Unlike the
        /// per-instance properties above, each delegate receives the instance as its first
        /// argument.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>Gets or sets the fake behavior of <see cref="PDF417DetectorResult.Bits" />.</summary>
            public static FakesDelegates.Func<PDF417DetectorResult, ZXing.Common.BitMatrix> BitsGet
            {
                [ShimMethod("get_Bits", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417DetectorResult), null, "get_Bits", typeof(ZXing.Common.BitMatrix), System.Type.EmptyTypes);
                }
            }
            
            /// <summary>Gets or sets the fake behavior of <see cref="PDF417DetectorResult.Bits" />.</summary>
            public static FakesDelegates.Action<PDF417DetectorResult, ZXing.Common.BitMatrix> BitsSetBitMatrix
            {
                [ShimMethod("set_Bits", 36)]
                set
                {
                    // Like the per-instance setter shim, this must use the non-public call because
                    // set_Bits is not public. It covers every result object, including ones
                    // created later.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(PDF417DetectorResult), null, "set_Bits", typeof(void), new Type[] {
                                typeof(ZXing.Common.BitMatrix)});
                }
            }
            
            /// <summary>Gets or sets the fake behavior of <see cref="PDF417DetectorResult.Points" />.</summary>
            public static FakesDelegates.Func<PDF417DetectorResult, List<ZXing.ResultPoint[]>> PointsGet
            {
                [ShimMethod("get_Points", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417DetectorResult), null, "get_Points", typeof(System.Collections.Generic.List<ZXing.ResultPoint[]>), System.Type.EmptyTypes);
                }
            }
            
            /// <summary>Gets or sets the fake behavior of <see cref="PDF417DetectorResult.Points" />.</summary>
            public static FakesDelegates.Action<PDF417DetectorResult, List<ZXing.ResultPoint[]>> PointsSetListOfResultPointArray
            {
                [ShimMethod("set_Points", 36)]
                set
                {
                    // The delegate receives the result object first, then the list being assigned.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(PDF417DetectorResult), null, "set_Points", typeof(void), new Type[] {
                                typeof(System.Collections.Generic.List<ZXing.ResultPoint[]>)});
                }
            }
        }
    }
}
#pragma warning restore 1591
