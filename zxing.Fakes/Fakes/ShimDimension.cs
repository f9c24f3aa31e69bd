namespace ZXing.Fakes
{
    using System.Diagnostics;
    using System.Reflection;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;


    /// <summary>
    /// Shim para ZXing.Dimension
    /// </summary>
    [ShimClass(typeof(Dimension))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de Dimension")]
    public class ShimDimension : ShimBase<Dimension>
    {
        /// <summary>
        /// Crea una nueva instancia de la clase <see cref="ShimDimension" />.
        /// </summary>
        public ShimDimension() { }
        /// <summary>
        /// Crea una nueva instancia de la clase <see cref="ShimDimension" />, administrando la instancia proporcionada.
        /// </summary>
        /// <param name="instance">Instancia para la que se van a establecer shims</param>
        public ShimDimension(Dimension instance) : base(instance) { }
        /// <summary>
        /// Cambia la propiedad <see cref="Behavior" /> de shim a <see cref="ShimBehaviors.CurrentProxy" />.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // This is a type-wide setting for Dimension. A member without its own shim follows
            // ShimBehaviors.Current when it is called.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>
        /// Cambia la propiedad <see cref="Behavior" /> de shim a <see cref="ShimBehaviors.NotImplemented" />.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // While this is set, unshimmed Dimension members throw. That includes Equals,
            // GetHashCode and ToString, which collections and string formatting call without the
            // test asking for them.
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>
        /// Establece el comportamiento de los shims de esta clase
        /// </summary>
        public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(Dimension), value); } }
        /// <summary>
        /// Establece el shim para el método con el mismo nombre.
        /// </summary>
        public static FakesDelegates.Action<Dimension, System.Int32, System.Int32> ConstructorInt32Int32
        {
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // This replaces the two-Int32 constructor for every Dimension created while it is
                // set. The delegate receives the new object first, then the two ints in call
                // order. The original constructor body does not run, so any fields it would assign
                // stay at their defaults unless the delegate sets them.
                ShimRuntime.SetShimPublicInstance(value, typeof(Dimension), null, ".ctor", typeof(void), new System.Type[] {typeof(System.Int32), typeof(System.Int32)});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Object, System.Boolean> EqualsObject
        {
            [ShimMethod("Equals", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Shim Equals and GetHashCode together. Hash-based collections compare hash codes
                // before calling Equals, so two Dimensions that report equal but hash differently
                // are not found as duplicates.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<Dimension, System.Object, System.Boolean>(value), typeof(Dimension), Instance, "Equals", typeof(System.Boolean), new System.Type[] {typeof(System.Object)});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Int32> GetHashCode
        {
            [ShimMethod("GetHashCode", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The returned hash has to agree with Equals. A fixed value is valid, but it sends
                // every key to the same bucket.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<Dimension, System.Int32>(value), typeof(Dimension), Instance, "GetHashCode", typeof(System.Int32), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Int32> HeightGet
        {
            [ShimMethod("get_Height", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<Dimension, System.Int32>(value), typeof(Dimension), Instance, "get_Height", typeof(System.Int32), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.String> ToString
        {
            [ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<Dimension, System.String>(value), typeof(Dimension), Instance, "ToString", typeof(System.String), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Int32> WidthGet
        {
            [ShimMethod("get_Width", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Width and height are separate shims. Setting one leaves the other running the
                // original getter or the type behavior.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<Dimension, System.Int32>(value), typeof(Dimension), Instance, "get_Width", typeof(System.Int32), new System.Type[] {});
            }
        }

        /// <summary>
        /// Proporciona un conjunto de métodos shim para todas las instancias.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<Dimension, System.Object, System.Boolean> EqualsObject
            {
                [ShimMethod("Equals", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The delegate receives the Dimension on which Equals was called first and the
                    // compared object second. The second argument may be null or of another type.
                    ShimRuntime.SetShimPublicInstance(value, typeof(Dimension), null, "Equals", typeof(System.Boolean), new System.Type[] {typeof(System.Object)});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<Dimension, System.Int32> GetHashCode01
            {
                [ShimMethod("GetHashCode", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The 01 suffix only keeps the name distinct, and the "GetHashCode" string
                    // chooses the target. The value must agree with the Equals shim for every
                    // instance.
                    ShimRuntime.SetShimPublicInstance(value, typeof(Dimension), null, "GetHashCode", typeof(System.Int32), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<Dimension, System.Int32> HeightGet
            {
                [ShimMethod("get_Height", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(Dimension), null, "get_Height", typeof(System.Int32), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<Dimension, System.String> ToString01
            {
                [ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(Dimension), null, "ToString", typeof(System.String), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="Dimension" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<Dimension, System.Int32> WidthGet
            {
                [ShimMethod("get_Width", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(Dimension), null, "get_Width", typeof(System.Int32), new System.Type[] {});
                }
            }
        }
    }
}
