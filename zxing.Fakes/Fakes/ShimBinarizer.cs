namespace ZXing.Fakes
{
    using ZXing;
    using Microsoft.QualityTools.Testing.Fakes;
    using System;
    
    
    /// <summary>
    /// Shim for type <see cref="Binarizer"/>.
    /// </summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(Binarizer))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de Binarizer")]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    public class ShimBinarizer : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<Binarizer>
    {
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimBinarizer"/> class.
        /// </summary>
        public ShimBinarizer(Binarizer instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Sets the current behavior. Equivalent to the value returned by <see cref="ShimBehaviors.CurrentProxy"/>.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets the not implemented behavior. Equivalent to the value returned by <see cref="ShimBehaviors.NotImplemented"/>.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Unshimmed Binarizer members throw from here on instead of running their real code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Sets the behavior in the <see cref="Binarizer"/> runtype.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // This covers only members of Binarizer that have no shim of their own, and only
                // while a ShimsContext is open.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(Binarizer), value);
            }
        }
        
        /// <summary>
        /// Sets the stub of Binarizer.Binarizer(ZXing.LuminanceSource source)
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Binarizer, ZXing.LuminanceSource> ConstructorLuminanceSource
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The constructor is registered as non-public, with a void return and a single
                // LuminanceSource parameter. The delegate replaces the constructor body, so the
                // object is built only as far as the delegate builds it.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(Binarizer), default(global::System.Object), ".ctor", typeof(void), typeof(global::ZXing.LuminanceSource));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> HeightGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Height", 20)]
            set
            {
                // Uncurrify binds the getter to this.Instance, so only the wrapped Binarizer
                // reports the stubbed height. Any other Binarizer still uses its own.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Binarizer, int>(value), typeof(Binarizer), this.Instance, "get_Height", typeof(int));
            }
        }

        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource> LuminanceSourceGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_LuminanceSource", 20)]
            set
            {
                // Stubbing LuminanceSource does not change Width or Height, because each getter is
                // registered on its own. A test that needs the three to agree must shim each of
                // them.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Binarizer, global::ZXing.LuminanceSource>(value), typeof(Binarizer), this.Instance, "get_LuminanceSource", typeof(global::ZXing.LuminanceSource));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> WidthGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Width", 20)]
            set
            {   
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Binarizer, int>(value), typeof(Binarizer), this.Instance, "get_Width", typeof(int));
            }
        }

        /// <summary>
        /// Shim helper class for type <see cref="Binarizer"/>. This class contains only static members.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Binarizer, int> HeightGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Height", 20)]
                set
                {
                    // The default(object) instance makes this height getter apply to every
                    // Binarizer. The delegate receives the Binarizer being asked.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(Binarizer), default(global::System.Object), "get_Height", typeof(int));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Binarizer, ZXing.LuminanceSource> LuminanceSourceGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_LuminanceSource", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(Binarizer), default(global::System.Object), "get_LuminanceSource", typeof(global::ZXing.LuminanceSource));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Binarizer, int> WidthGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Width", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(Binarizer), default(global::System.Object), "get_Width", typeof(int));
                }
            }
        }
    }
}
