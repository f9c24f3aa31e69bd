/*
 * Gives shims that apply to every RGBLuminanceSource object at once, as opposed to the per-object
 * properties of ShimRGBLuminanceSource. Each static setter passes a null target to ShimRuntime, so
 * the detour covers all instances. Because no single object is bound, each delegate takes the
 * RGBLuminanceSource being called as its first argument, and it can inspect that object or ignore
 * it. The method names, return types and parameter type arrays mirror the per-instance properties,
 * so both routes locate the same overloads.
 */
namespace ZXing.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Shims;

    public partial class ShimRGBLuminanceSource
    {
        /// <summary>
        /// Definición de AllInstances para <see cref="ShimRGBLuminanceSource"/>.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceARGB32" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[]> CalculateLuminanceARGB32ByteArray
            {
                // Instance-first delegates already have the shape the runtime calls, so the value
                // is passed on without Uncurrify.
                [ShimMethod("CalculateLuminanceARGB32", 36)]
                set
                {
                    // A null target in place of Instance is what makes this detour apply to every
                    // object of the type.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CalculateLuminanceARGB32", typeof(void), new[]{typeof(byte[])});
                }
            }

            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceBGR24" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[]> CalculateLuminanceBGR24ByteArray
            {
                [ShimMethod("CalculateLuminanceBGR24", 36)]
                set
                {
                    // Same all-instances registration, here for the BGR24 conversion.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CalculateLuminanceBGR24", typeof(void), new[]{typeof(byte[])});
                }
            }

            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceBGR32" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[]> CalculateLuminanceBGR32ByteArray
            {
                [ShimMethod("CalculateLuminanceBGR32", 36)]
                set
                {
                    // Same all-instances registration for BGR32; the name string must match the
                    // real method.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CalculateLuminanceBGR32", typeof(void), new[]{typeof(byte[])});
                }
            }

            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceBGRA32" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[]> CalculateLuminanceBGRA32ByteArray
            {
                [ShimMethod("CalculateLuminanceBGRA32", 36)]
                set
                {
                    // Same all-instances registration for BGRA32.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CalculateLuminanceBGRA32", typeof(void), new[]{typeof(byte[])});
                }
            }

            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminance(System.Byte[],ZXing.RGBLuminanceSource.BitmapFormat)" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[], RGBLuminanceSource.BitmapFormat> CalculateLuminanceByteArrayRGBLuminanceSourceBitmapFormat
            {
                [ShimMethod("CalculateLuminance", 36)]
                set
                {
                    // The delegate has three type arguments: the receiving object, the buffer and
                    // the format. The type array lists only the method's own parameters, byte[]
                    // then BitmapFormat.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CalculateLuminance", typeof(void), new[]{typeof(byte[]), typeof(RGBLuminanceSource.BitmapFormat)});
                }
            }

            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceRGB24" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[]> CalculateLuminanceRGB24ByteArray
            {
                [ShimMethod("CalculateLuminanceRGB24", 36)]
                set
                {
                    // Same all-instances registration for RGB24.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CalculateLuminanceRGB24", typeof(void), new[]{typeof(byte[])});
                }
            }

            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceRGB32" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[]> CalculateLuminanceRGB32ByteArray
            {
                [ShimMethod("CalculateLuminanceRGB32", 36)]
                set
                {
                    // Same all-instances registration for RGB32.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CalculateLuminanceRGB32", typeof(void), new[]{typeof(byte[])});
                }
            }

            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceRGB565" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[]> CalculateLuminanceRGB565ByteArray
            {
                [ShimMethod("CalculateLuminanceRGB565", 36)]
                set
                {
                    // Same all-instances registration for RGB565.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CalculateLuminanceRGB565", typeof(void), new[]{typeof(byte[])});
                }
            }

            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CalculateLuminanceRGBA32" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<RGBLuminanceSource, System.Byte[]> CalculateLuminanceRGBA32ByteArray
            {
                [ShimMethod("CalculateLuminanceRGBA32", 36)]
                set
                {
                    // Same all-instances registration for RGBA32.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CalculateLuminanceRGBA32", typeof(void), new[]{typeof(byte[])});
                }
            }

            /// <summary>
            /// Un shim (simular) <see cref="M:ZXing.RGBLuminanceSource.CreateLuminanceSource(System.Byte[],System.Int32,System.Int32)" />.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<RGBLuminanceSource, System.Byte[], System.Int32, System.Int32, LuminanceSource> CreateLuminanceSourceByteArrayInt32Int32
            {
                [ShimMethod("CreateLuminanceSource", 36)]
                set
                {
                    // Returns a LuminanceSource, so the delegate is a Func whose last type
                    // argument is the result and whose first is the receiving object. The declared
                    // return type passed here must agree with that.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(RGBLuminanceSource), null, "CreateLuminanceSource", typeof(LuminanceSource), new[]{typeof(byte[]), typeof(int), typeof(int)});
                }
            }
        }
    }
}
