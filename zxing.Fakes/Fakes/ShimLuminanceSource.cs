/*
 * Lets a test swap members of LuminanceSource for delegates through the Microsoft Fakes shim
 * runtime. It works the same way as the InvertedLuminanceSource shim: per-object setters bind to
 * the wrapped Instance, the AllInstances setters pass null to reach every object, and Behavior
 * covers members left without a delegate. Three kinds of member here are registered through
 * SetShimNonPublicInstance instead: the two-int constructor and the Width and Height setters.
 * Their ShimMethod attributes carry 36 where the public members carry 20. Registrations hold only
 * inside an open ShimsContext.
 */
namespace ZXing.Fakes
{
    using global::System;
    using global::System.Diagnostics;
    using global::Microsoft.QualityTools.Testing.Fakes;
    using global::Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>
    ///Shim para LuminanceSource
    ///</summary>
    [ShimClass(typeof(LuminanceSource))]
    [DebuggerDisplay("Shim de LuminanceSource")]
    [DebuggerNonUserCode()]
    public class ShimLuminanceSource : ShimBase<LuminanceSource>
    {
        /// <summary>
        /// This is the only constructor, so a shim object here always wraps an existing
        /// LuminanceSource; unlike ShimInvertedLuminanceSource, there is no parameterless form.
        /// </summary>
        public ShimLuminanceSource(LuminanceSource instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Lets members of LuminanceSource that have no delegate run their real code, for every
        /// instance of the type.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            ShimLuminanceSource.Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Makes members of LuminanceSource without a delegate throw, which exposes calls a test
        /// did not expect.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            ShimLuminanceSource.Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Write-only: AttachToType stores the behavior against the LuminanceSource type itself, so
        /// assigning here affects every instance, not just a wrapped one.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(LuminanceSource), value);
            }
        }
        
        /// <summary>
        /// Stands in for the two-int constructor, which is registered as non-public. The delegate
        /// receives the object under construction followed by both ints in order. Because the
        /// instance is null, it runs for every construction.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.LuminanceSource, int, int> ConstructorInt32Int32
        {
            [ShimMethod(".ctor", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(value, typeof(LuminanceSource), null, ".ctor", typeof(void), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Uncurrify turns the parameterless delegate into one that takes the receiver, and
        /// this.Instance restricts the redirect to the wrapped object.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CropSupportedGet
        {
            [ShimMethod("get_CropSupported", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, bool>(value), typeof(LuminanceSource), this.Instance, "get_CropSupported", typeof(bool));
            }
        }
        
        /// <summary>
        /// The getter and HeightSetInt32 are registered separately, so shimming one leaves the
        /// other running its real code.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> HeightGet
        {
            [ShimMethod("get_Height", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, int>(value), typeof(LuminanceSource), this.Instance, "get_Height", typeof(int));
            }
        }
        
        /// <summary>
        /// set_Height is reached through SetShimNonPublicInstance with a void return type. The
        /// delegate gets the value being assigned, and any storage of it is up to the delegate.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> HeightSetInt32
        {
            [ShimMethod("set_Height", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, int>(value), typeof(LuminanceSource), this.Instance, "set_Height", typeof(void), typeof(int));
            }
        }
        
        /// <summary>
        /// InversionSupported can be shimmed here, although the InvertedLuminanceSource shim offers
        /// no setter for it.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> InversionSupportedGet
        {
            [ShimMethod("get_InversionSupported", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, bool>(value), typeof(LuminanceSource), this.Instance, "get_InversionSupported", typeof(bool));
            }
        }
        
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> RotateSupportedGet
        {
            [ShimMethod("get_RotateSupported", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, bool>(value), typeof(LuminanceSource), this.Instance, "get_RotateSupported", typeof(bool));
            }
        }
        
        /// <summary>
        /// Setting this property redirects LuminanceSource.ToString on the wrapped object; the
        /// string the delegate returns is what that call yields.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
        {
            [ShimMethod("ToString", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, string>(value), typeof(LuminanceSource), this.Instance, "ToString", typeof(string));
            }
        }
        
        /// <summary>
        /// The delegate's int becomes the result of Width on the wrapped object; the width setter
        /// below is not affected.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> WidthGet
        {
            [ShimMethod("get_Width", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, int>(value), typeof(LuminanceSource), this.Instance, "get_Width", typeof(int));
            }
        }
        
        /// <summary>
        /// Non-public like set_Height, so it uses SetShimNonPublicInstance and a void return type;
        /// the delegate receives the width being assigned.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> WidthSetInt32
        {
            [ShimMethod("set_Width", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, int>(value), typeof(LuminanceSource), this.Instance, "set_Width", typeof(void), typeof(int));
            }
        }
        
        /// <summary>
        /// The types passed after the name are the return type and then four ints, matching crop's
        /// parameters so that the right method is found. The delegate gets the arguments in call
        /// order.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int, int, ZXing.LuminanceSource> cropInt32Int32Int32Int32
        {
            [ShimMethod("crop", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, int, int, int, int, ZXing.LuminanceSource>(value), typeof(LuminanceSource), this.Instance, "crop", typeof(ZXing.LuminanceSource), typeof(int), typeof(int), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Returns whatever LuminanceSource the delegate produces in place of the real invert
        /// result, for the wrapped object only.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource> invert
        {
            [ShimMethod("invert", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, ZXing.LuminanceSource>(value), typeof(LuminanceSource), this.Instance, "invert", typeof(ZXing.LuminanceSource));
            }
        }
        
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource> rotateCounterClockwise
        {
            [ShimMethod("rotateCounterClockwise", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, ZXing.LuminanceSource>(value), typeof(LuminanceSource), this.Instance, "rotateCounterClockwise", typeof(ZXing.LuminanceSource));
            }
        }
        
        /// <summary>
        /// Differs from the rotateCounterClockwise registration only in the method name string.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource> rotateCounterClockwise45
        {
            [ShimMethod("rotateCounterClockwise45", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<LuminanceSource, ZXing.LuminanceSource>(value), typeof(LuminanceSource), this.Instance, "rotateCounterClockwise45", typeof(ZXing.LuminanceSource));
            }
        }
        
        /// <summary>
        /// Static setters for every LuminanceSource. Each delegate takes the receiver as first
        /// argument, so registration passes it straight through, with no Uncurrify, and null as the
        /// instance.
        /// </summary>
        public static class AllInstances
        {
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, bool> CropSupportedGet
            {
                [ShimMethod("get_CropSupported", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "get_CropSupported", typeof(bool));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, int> HeightGet
            {
                [ShimMethod("get_Height", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "get_Height", typeof(int));
                }
            }
            
            /// <summary>
            /// Uses SetShimNonPublicInstance like the per-object setter; the delegate gets the
            /// receiver and then the new height.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.LuminanceSource, int> HeightSetInt32
            {
                [ShimMethod("set_Height", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(LuminanceSource), null, "set_Height", typeof(void), typeof(int));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, bool> InversionSupportedGet
            {
                [ShimMethod("get_InversionSupported", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "get_InversionSupported", typeof(bool));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, bool> RotateSupportedGet
            {
                [ShimMethod("get_RotateSupported", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "get_RotateSupported", typeof(bool));
                }
            }
            
            /// <summary>
            /// Registers the same ToString method as the instance-level ToString setter, but for
            /// all objects; the delegate receives the object whose ToString was called.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, string> ToString01
            {
                [ShimMethod("ToString", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "ToString", typeof(string));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, int> WidthGet
            {
                [ShimMethod("get_Width", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "get_Width", typeof(int));
                }
            }
            
            /// <summary>
            /// The delegate sees the receiver and then the width being assigned; the setter is
            /// non-public, hence the 36 and the NonPublic registration.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.LuminanceSource, int> WidthSetInt32
            {
                [ShimMethod("set_Width", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(LuminanceSource), null, "set_Width", typeof(void), typeof(int));
                }
            }
            
            /// <summary>
            /// Gets the receiver and then crop's four int arguments in call order; its
            /// LuminanceSource result is returned to the caller.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, int, int, int, int, ZXing.LuminanceSource> cropInt32Int32Int32Int32
            {
                [ShimMethod("crop", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "crop", typeof(ZXing.LuminanceSource), typeof(int), typeof(int), typeof(int), typeof(int));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, ZXing.LuminanceSource> invert
            {
                [ShimMethod("invert", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "invert", typeof(ZXing.LuminanceSource));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, ZXing.LuminanceSource> rotateCounterClockwise
            {
                [ShimMethod("rotateCounterClockwise", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "rotateCounterClockwise", typeof(ZXing.LuminanceSource));
                }
            }
            
            /// <summary>
            /// Applies to every LuminanceSource. Its delegate takes the receiver, and whatever
            /// LuminanceSource it returns stands in for the real rotateCounterClockwise45 result.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource, ZXing.LuminanceSource> rotateCounterClockwise45
            {
                [ShimMethod("rotateCounterClockwise45", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(LuminanceSource), null, "rotateCounterClockwise45", typeof(ZXing.LuminanceSource));
                }
            }
        }
    }
}
