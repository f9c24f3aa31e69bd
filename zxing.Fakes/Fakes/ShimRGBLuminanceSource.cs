/*
 * Lets a unit test replace members of ZXing's RGBLuminanceSource with its own delegates through
 * the Microsoft Fakes shim runtime. Each write-only property hands the assigned delegate to
 * ShimRuntime with the real member's name, return type and parameter types, and the runtime uses
 * these to find the overload to detour. The instance properties pass the wrapped Instance, so they
 * affect only that one object. The constructor properties and DetermineBitmapFormat pass no
 * instance and cover the whole type. Behavior, BehaveAsCurrent and BehaveAsNotImplemented set what
 * happens to members that no delegate replaces, and all detours take effect only while a
 * ShimsContext is open.
 */
namespace ZXing.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;

    /// <summary>
    /// Un shim (simular) el tipo <see cref="T:global::ZXing.RGBLuminanceSource" />.
    /// </summary>
    /// <remarks>Los shims se generan automáticamente y sólo pueden usarse en el contexto de una prueba unitaria que usa el framework de pruebas unitarias de código de Visual Studio.</remarks>
    [System.Diagnostics.DebuggerDisplay("Shim de RGBLuminanceSource")]
    [System.Diagnostics.DebuggerNonUserCode]
    [ShimClass(typeof(global::ZXing.RGBLuminanceSource))]
    public partial class ShimRGBLuminanceSource : ShimBase<RGBLuminanceSource>
    {
        /// <summary>
        /// Inicializa una nueva instancia del shim.
        /// </summary>
        public ShimRGBLuminanceSource()
        {
        }

        /// <summary>
        /// Inicializa una nueva instancia del shim para la instancia indicada.
        /// </summary>
        public ShimRGBLuminanceSource(RGBLuminanceSource instance) : base(instance)
        {
        }

        /// <summary>
        /// Asigna el comportamiento 'Current' a todos los miembros del tipo sin shim.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Goes through the Behavior setter, so the choice is attached to the
            // RGBLuminanceSource type as a whole and not just to the object this shim wraps.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Asigna el comportamiento 'NotImplemented' a todos los miembros del tipo sin shim.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Also type-wide, so a test that shims only some members can notice calls to the
            // members it left alone.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Asigna el comportamiento de todos los miembros del tipo sin shim.
        /// </summary>
        public static IShimBehavior Behavior
        {
            // There is no getter, so a test cannot read the current behavior back. Each assignment
            // goes to AttachToType keyed by typeof(RGBLuminanceSource), so it reaches every
            // instance, including those wrapped by other shim objects.
            set
            {
                ShimBehaviors.AttachToType(typeof(RGBLuminanceSource), value);
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceARGB32" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Byte[]> CalculateLuminanceARGB32ByteArray
        {
            // The name in the attribute and the name string passed below both have to be the real
            // method's name, or the detour is not attached to it.
            [ShimMethod("CalculateLuminanceARGB32", 36)]
            set
            {
                // Uncurrify turns the one-argument delegate into the (RGBLuminanceSource, byte[])
                // shape the runtime calls. Passing Instance limits the detour to this wrapped
                // object, and the single byte[] entry together with typeof(void) selects the
                // matching signature.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[]>(), typeof(RGBLuminanceSource), Instance, "CalculateLuminanceARGB32", typeof(void), new[]{typeof(byte[])});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceBGR24" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Byte[]> CalculateLuminanceBGR24ByteArray
        {
            [ShimMethod("CalculateLuminanceBGR24", 36)]
            set
            {
                // Same registration as the ARGB32 property, only the method name string differs; a
                // typo in that string would leave the real method running.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[]>(), typeof(RGBLuminanceSource), Instance, "CalculateLuminanceBGR24", typeof(void), new[]{typeof(byte[])});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceBGR32" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Byte[]> CalculateLuminanceBGR32ByteArray
        {
            [ShimMethod("CalculateLuminanceBGR32", 36)]
            set
            {
                // Each setter call registers the given delegate for this one object's BGR32
                // method, in the same shape as the other single-buffer properties.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[]>(), typeof(RGBLuminanceSource), Instance, "CalculateLuminanceBGR32", typeof(void), new[]{typeof(byte[])});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceBGRA32" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Byte[]> CalculateLuminanceBGRA32ByteArray
        {
            [ShimMethod("CalculateLuminanceBGRA32", 36)]
            set
            {
                // Registered like the other single-buffer conversions; only the method name tells
                // them apart, since all of them take one byte[] and return void.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[]>(), typeof(RGBLuminanceSource), Instance, "CalculateLuminanceBGRA32", typeof(void), new[]{typeof(byte[])});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminance(System.Byte[],ZXing.RGBLuminanceSource.BitmapFormat)" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Byte[], RGBLuminanceSource.BitmapFormat> CalculateLuminanceByteArrayRGBLuminanceSourceBitmapFormat
        {
            [ShimMethod("CalculateLuminance", 36)]
            set
            {
                // This overload takes the format as a second argument, so the type array lists
                // byte[] then BitmapFormat in signature order, and Uncurrify gets three type
                // arguments.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[], RGBLuminanceSource.BitmapFormat>(), typeof(RGBLuminanceSource), Instance, "CalculateLuminance", typeof(void), new[]{typeof(byte[]), typeof(RGBLuminanceSource.BitmapFormat)});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceRGB24" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Byte[]> CalculateLuminanceRGB24ByteArray
        {
            [ShimMethod("CalculateLuminanceRGB24", 36)]
            set
            {
                // Same per-instance pattern for the RGB24 conversion.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[]>(), typeof(RGBLuminanceSource), Instance, "CalculateLuminanceRGB24", typeof(void), new[]{typeof(byte[])});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceRGB32" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Byte[]> CalculateLuminanceRGB32ByteArray
        {
            [ShimMethod("CalculateLuminanceRGB32", 36)]
            set
            {
                // Same per-instance pattern for the RGB32 conversion.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[]>(), typeof(RGBLuminanceSource), Instance, "CalculateLuminanceRGB32", typeof(void), new[]{typeof(byte[])});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceRGB565" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Byte[]> CalculateLuminanceRGB565ByteArray
        {
            [ShimMethod("CalculateLuminanceRGB565", 36)]
            set
            {
                // Same per-instance pattern for the RGB565 conversion.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[]>(), typeof(RGBLuminanceSource), Instance, "CalculateLuminanceRGB565", typeof(void), new[]{typeof(byte[])});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceRGBA32" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Byte[]> CalculateLuminanceRGBA32ByteArray
        {
            [ShimMethod("CalculateLuminanceRGBA32", 36)]
            set
            {
                // Same per-instance pattern for the RGBA32 conversion; this is the last of the
                // single-buffer properties.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[]>(), typeof(RGBLuminanceSource), Instance, "CalculateLuminanceRGBA32", typeof(void), new[]{typeof(byte[])});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.#ctor(System.Byte[],System.Int32,System.Int32)" />.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[], System.Int32, System.Int32> ConstructorByteArrayInt32Int32
        {
            // Constructor properties are static and pass a null instance, so they apply to every
            // construction. The delegate receives the object being built as its first argument,
            // which is why no Uncurrify is needed here.
            [ShimMethod(".ctor", 20)]
            set
            {
                // Registered through the public entry point. The three parameter types are what
                // set this overload apart from the other .ctor overloads.
                ShimRuntime.SetShimPublicInstance(value, typeof(RGBLuminanceSource), null, ".ctor", typeof(void), new[]{typeof(byte[]), typeof(int), typeof(int)});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.#ctor(System.Byte[],System.Int32,System.Int32,System.Boolean)" />.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[], System.Int32, System.Int32, System.Boolean> ConstructorByteArrayInt32Int32Boolean
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // Differs from the previous constructor only by the trailing bool in both the
                // delegate and the type array.
                ShimRuntime.SetShimPublicInstance(value, typeof(RGBLuminanceSource), null, ".ctor", typeof(void), new[]{typeof(byte[]), typeof(int), typeof(int), typeof(bool)});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.#ctor(System.Byte[],System.Int32,System.Int32,ZXing.RGBLuminanceSource.BitmapFormat)" />.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[], System.Int32, System.Int32, RGBLuminanceSource.BitmapFormat> ConstructorByteArrayInt32Int32RGBLuminanceSourceBitmapFormat
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The fourth parameter is the BitmapFormat enum, so the type array ends with that
                // type rather than bool.
                ShimRuntime.SetShimPublicInstance(value, typeof(RGBLuminanceSource), null, ".ctor", typeof(void), new[]{typeof(byte[]), typeof(int), typeof(int), typeof(RGBLuminanceSource.BitmapFormat)});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.#ctor(System.Int32,System.Int32)" />.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Int32, System.Int32> ConstructorInt32Int32
        {
            // Unlike the other three constructor properties, this one registers through
            // SetShimNonPublicInstance, so it targets a non-public (int, int) constructor.
            [ShimMethod(".ctor", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, ".ctor", typeof(void), new[]{typeof(int), typeof(int)});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CreateLuminanceSource(System.Byte[],System.Int32,System.Int32)" />.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Byte[], System.Int32, System.Int32, LuminanceSource> CreateLuminanceSourceByteArrayInt32Int32
        {
            [ShimMethod("CreateLuminanceSource", 36)]
            set
            {
                // This is the only per-instance property with a result, so the return type passed
                // is typeof(LuminanceSource), and LuminanceSource is the last type argument of
                // Uncurrify.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<RGBLuminanceSource, System.Byte[], System.Int32, System.Int32, LuminanceSource>(), typeof(RGBLuminanceSource), Instance, "CreateLuminanceSource", typeof(LuminanceSource), new[]{typeof(byte[]), typeof(int), typeof(int)});
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.DetermineBitmapFormat(System.Byte[],System.Int32,System.Int32)" />.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Byte[], System.Int32, System.Int32, RGBLuminanceSource.BitmapFormat> DetermineBitmapFormatByteArrayInt32Int32
        {
            [ShimMethod("DetermineBitmapFormat", 40)]
            set
            {
                // Static method: there is no instance, no Uncurrify, and the delegate gets only
                // the buffer, width and height and must return a BitmapFormat.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(RGBLuminanceSource), "DetermineBitmapFormat", typeof(RGBLuminanceSource.BitmapFormat), new[]{typeof(byte[]), typeof(int), typeof(int)});
            }
        }
    }
}
