namespace ZXing.Fakes
{
    using ZXing.Common;
    using System.Diagnostics;
    using System.Reflection;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    /// <summary>
    /// Shim para ZXing.BinaryBitmap
    /// </summary>
    [ShimClass(typeof(BinaryBitmap))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de BinaryBitmap")]
    public class ShimBinaryBitmap : ShimBase<BinaryBitmap>
    {
        /// <summary>
        /// Crea una nueva instancia de la clase <see cref="ShimBinaryBitmap" />.
        /// </summary>
        public ShimBinaryBitmap() { }
        /// <summary>
        /// Crea una nueva instancia de la clase <see cref="ShimBinaryBitmap" />, administrando la instancia proporcionada.
        /// </summary>
        /// <param name="instance">Instancia para la que se van a establecer shims</param>
        public ShimBinaryBitmap(BinaryBitmap instance) : base(instance) { }
        /// <summary>
        /// Cambia la propiedad <see cref="Behavior" /> de shim a <see cref="ShimBehaviors.CurrentProxy" />.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // The behavior applies to the whole BinaryBitmap type, not to this shim object. With
            // CurrentProxy, a member that has no shim of its own defers to whatever
            // ShimBehaviors.Current holds at the moment of the call.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>
        /// Cambia la propiedad <see cref="Behavior" /> de shim a <see cref="ShimBehaviors.NotImplemented" />.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, any BinaryBitmap member left without a shim throws when it is
            // called, so the test shows which members the code under test reaches.
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>
        /// Establece el comportamiento de los shims de esta clase
        /// </summary>
        public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(BinaryBitmap), value); } }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<ZXing.Common.BitMatrix> BlackMatrixGet
        {
            [ShimMethod("get_BlackMatrix", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Uncurrify turns the parameterless delegate into one that takes the BinaryBitmap
                // first, which is the form the runtime calls. Passing Instance limits the
                // replacement to the object this shim manages, and other bitmaps keep their own
                // getter.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, ZXing.Common.BitMatrix>(value), typeof(BinaryBitmap), Instance, "get_BlackMatrix", typeof(ZXing.Common.BitMatrix), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim para el método con el mismo nombre.
        /// </summary>
        public static FakesDelegates.Action<BinaryBitmap, Binarizer> ConstructorBinarizer
        {
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The constructor shim is static and registered with a null instance, so it
                // replaces the constructor for every BinaryBitmap built while it is set. The
                // object being built is the first delegate argument and the Binarizer is the
                // second. The one-entry type array selects the one-argument constructor.
                ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, ".ctor", typeof(void), new System.Type[] {typeof(Binarizer)});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Boolean> CropSupportedGet
        {
            [ShimMethod("get_CropSupported", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, System.Boolean>(value), typeof(BinaryBitmap), Instance, "get_CropSupported", typeof(System.Boolean), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Int32> HeightGet
        {
            [ShimMethod("get_Height", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, System.Int32>(value), typeof(BinaryBitmap), Instance, "get_Height", typeof(System.Int32), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Boolean> RotateSupportedGet
        {
            [ShimMethod("get_RotateSupported", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, System.Boolean>(value), typeof(BinaryBitmap), Instance, "get_RotateSupported", typeof(System.Boolean), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.String> ToString
        {
            [ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The "ToString" string and the empty parameter list select the parameterless
                // override, and the property name only labels it on the shim. Only this object's
                // text changes.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, System.String>(value), typeof(BinaryBitmap), Instance, "ToString", typeof(System.String), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Int32> WidthGet
        {
            [ShimMethod("get_Width", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, System.Int32>(value), typeof(BinaryBitmap), Instance, "get_Width", typeof(System.Int32), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Int32, System.Int32, System.Int32, System.Int32, BinaryBitmap> cropInt32Int32Int32Int32
        {
            [ShimMethod("crop", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The runtime matches the target by name, return type and these parameter types.
                // The four Int32 entries select the crop overload with four int parameters, so
                // they have to follow the real signature in count and order. The delegate receives
                // the four ints in the same order as the call's arguments.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, System.Int32, System.Int32, System.Int32, System.Int32, BinaryBitmap>(value), typeof(BinaryBitmap), Instance, "crop", typeof(BinaryBitmap), new System.Type[] {typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32)});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Int32, BitArray, BitArray> getBlackRowInt32BitArray
        {
            [ShimMethod("getBlackRow", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The target is matched on an Int32 followed by a BitArray. The delegate receives
                // both arguments as the caller passed them, and its return value is what the
                // caller gets back.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, System.Int32, BitArray, BitArray>(value), typeof(BinaryBitmap), Instance, "getBlackRow", typeof(BitArray), new System.Type[] {typeof(System.Int32), typeof(BitArray)});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<BinaryBitmap> rotateCounterClockwise
        {
            [ShimMethod("rotateCounterClockwise", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, BinaryBitmap>(value), typeof(BinaryBitmap), Instance, "rotateCounterClockwise", typeof(BinaryBitmap), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<BinaryBitmap> rotateCounterClockwise45
        {
            [ShimMethod("rotateCounterClockwise45", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Both rotation shims take no arguments and return a BinaryBitmap. They are told
                // apart only by the method-name string, so the two names must not be swapped.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryBitmap, BinaryBitmap>(value), typeof(BinaryBitmap), Instance, "rotateCounterClockwise45", typeof(BinaryBitmap), new System.Type[] {});
            }
        }
        
        /// <summary>
        /// Proporciona un conjunto de métodos shim para todas las instancias.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, ZXing.Common.BitMatrix> BlackMatrixGet
            {
                [ShimMethod("get_BlackMatrix", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // In AllInstances the delegate already takes the BinaryBitmap first, so it is
                    // passed without Uncurrify. The null instance makes it apply to every
                    // BinaryBitmap, including ones created inside the code under test.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "get_BlackMatrix", typeof(ZXing.Common.BitMatrix), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, System.Boolean> CropSupportedGet
            {
                [ShimMethod("get_CropSupported", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "get_CropSupported", typeof(System.Boolean), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, System.Int32> HeightGet
            {
                [ShimMethod("get_Height", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "get_Height", typeof(System.Int32), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, System.Boolean> RotateSupportedGet
            {
                [ShimMethod("get_RotateSupported", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "get_RotateSupported", typeof(System.Boolean), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, System.String> ToString01
            {
                [ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The 01 suffix only keeps this member's name distinct in the static class.
                    // The target is still chosen by the "ToString" string.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "ToString", typeof(System.String), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, System.Int32> WidthGet
            {
                [ShimMethod("get_Width", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "get_Width", typeof(System.Int32), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, System.Int32, System.Int32, System.Int32, System.Int32, BinaryBitmap> cropInt32Int32Int32Int32
            {
                [ShimMethod("crop", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The same signature rule applies as for the per-object crop shim: four Int32
                    // parameters follow the instance argument.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "crop", typeof(BinaryBitmap), new System.Type[] {typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32)});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, System.Int32, BitArray, BitArray> getBlackRowInt32BitArray
            {
                [ShimMethod("getBlackRow", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "getBlackRow", typeof(BitArray), new System.Type[] {typeof(System.Int32), typeof(BitArray)});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, BinaryBitmap> rotateCounterClockwise
            {
                [ShimMethod("rotateCounterClockwise", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "rotateCounterClockwise", typeof(BinaryBitmap), new System.Type[] {});
                }
            }
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BinaryBitmap" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BinaryBitmap, BinaryBitmap> rotateCounterClockwise45
            {
                [ShimMethod("rotateCounterClockwise45", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BinaryBitmap), null, "rotateCounterClockwise45", typeof(BinaryBitmap), new System.Type[] {});
                }
            }
        }
    }
}
