namespace ZXing.Fakes
{
    using System.Drawing;
    using System.Diagnostics;
    using System.Reflection;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;


    /// <summary>
    /// Shim para ZXing.BitmapLuminanceSource
    /// </summary>
    [ShimClass(typeof(BitmapLuminanceSource))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de BitmapLuminanceSource")]
    public class ShimBitmapLuminanceSource : ShimBase<BitmapLuminanceSource>
    {
        /// <summary>
        /// Crea una nueva instancia de la clase <see cref="ShimBitmapLuminanceSource" />.
        /// </summary>
        public ShimBitmapLuminanceSource() { }
        /// <summary>
        /// Crea una nueva instancia de la clase <see cref="ShimBitmapLuminanceSource" />, administrando la instancia proporcionada.
        /// </summary>
        /// <param name="instance">Instancia para la que se van a establecer shims</param>
        public ShimBitmapLuminanceSource(BitmapLuminanceSource instance) : base(instance) { }
        /// <summary>
        /// Cambia la propiedad <see cref="Behavior" /> de shim a <see cref="ShimBehaviors.CurrentProxy" />.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // This setting applies to the whole BitmapLuminanceSource type. A member without its
            // own shim follows ShimBehaviors.Current at the time of the call.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>
        /// Cambia la propiedad <see cref="Behavior" /> de shim a <see cref="ShimBehaviors.NotImplemented" />.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>
        /// Establece el comportamiento de los shims de esta clase
        /// </summary>
        public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(BitmapLuminanceSource), value); } }
        /// <summary>
        /// Establece el shim para el método con el mismo nombre.
        /// </summary>
        public static FakesDelegates.Action<BitmapLuminanceSource, Bitmap> ConstructorBitmap
        {
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // This replaces the public constructor taking a Bitmap for every object built
                // while it is set. The new object is the first delegate argument and the Bitmap is
                // the second.
                ShimRuntime.SetShimPublicInstance(value, typeof(BitmapLuminanceSource), null, ".ctor", typeof(void), new System.Type[] {typeof(System.Drawing.Bitmap)});
            }
        }
        /// <summary>
        /// Establece el shim para el método con el mismo nombre.
        /// </summary>
        public static FakesDelegates.Action<BitmapLuminanceSource, System.Int32, System.Int32> ConstructorInt32Int32
        {
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // This constructor is non-public, so it goes through the non-public setter. The
                // two Int32 entries select it rather than the Bitmap constructor.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(BitmapLuminanceSource), null, ".ctor", typeof(void), new System.Type[] {typeof(System.Int32), typeof(System.Int32)});
            }
        }
        /// <summary>
        /// Establece el shim de las instancias de <see cref="BitmapLuminanceSource" /> para el método con el mismo nombre.
        /// </summary>
        public FakesDelegates.Func<System.Byte[], System.Int32, System.Int32, LuminanceSource> CreateLuminanceSourceByteArrayInt32Int32
        {
            [ShimMethod("CreateLuminanceSource", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // CreateLuminanceSource is non-public, so the non-public setter is needed.
                // MakeArrayType on Byte yields the byte[] type that matches the first parameter.
                // The replacement applies only to the managed object, and the LuminanceSource the
                // delegate returns is what the call returns.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<BitmapLuminanceSource, System.Byte[], System.Int32, System.Int32, LuminanceSource>(value), typeof(BitmapLuminanceSource), Instance, "CreateLuminanceSource", typeof(LuminanceSource), new System.Type[] {typeof(System.Byte).MakeArrayType(), typeof(System.Int32), typeof(System.Int32)});
            }
        }

        /// <summary>
        /// Proporciona un conjunto de métodos shim para todas las instancias.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Establece el shim de las instancias de <see cref="BitmapLuminanceSource" /> para el método con el mismo nombre.
            /// </summary>
            public static FakesDelegates.Func<BitmapLuminanceSource, System.Byte[], System.Int32, System.Int32, LuminanceSource> CreateLuminanceSourceByteArrayInt32Int32
            {
                [ShimMethod("CreateLuminanceSource", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // For every instance, the delegate receives the BitmapLuminanceSource first,
                    // then the byte array and the two ints.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(BitmapLuminanceSource), null, "CreateLuminanceSource", typeof(LuminanceSource), new System.Type[] {typeof(System.Byte).MakeArrayType(), typeof(System.Int32), typeof(System.Int32)});
                }
            }
        }
    }
}
