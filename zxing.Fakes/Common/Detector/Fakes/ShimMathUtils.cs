namespace ZXing.Common.Detector.Fakes
{
    /// <summary>Shim type for ZXing.Common.Detector.MathUtils </summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute(@"Shim de MathUtils")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Common.Detector.MathUtils))]
    public sealed class ShimMathUtils : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase
    {
        /// <summary>Initializes a new instance of the <see cref= "ShimMathUtils"/> shim class.</summary>
        private ShimMathUtils() : 
                base(typeof(global::ZXing.Common.Detector.MathUtils))
        {
        }

        /// <summary>Sets the current behavior of the shimmed class as behavior proxy for current type if present, NotImplemented otherwise.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy is assigned to every MathUtils static method at once, rather than one
            // method at a time.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the current behavior of the shimmed class so that it invokes the NotImplemented delegates. </summary>
        public static void BehaveAsNotImplemented()
        {
            // Any MathUtils method without its own shim then runs the NotImplemented delegate
            // instead of the real code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the current behavior of the shimmed class.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // The behavior is attached to the type, not to an instance, since MathUtils is
                // shimmed only through statics.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Common.Detector.MathUtils), value);
            }
        }
        
        /// <summary>Sets the shim of MathUtils.distance(int aX, int aY, int bX, int bY)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Single> distanceInt32Int32Int32Int32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"distance", 24)]
            set
            {
                // The return type comes first and then the parameter types; the four Int32
                // parameters keep this distinct from the float overload of distance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Common.Detector.MathUtils), @"distance", typeof(global::System.Single), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32));
            }
        }
        
        /// <summary>Sets the shim of MathUtils.distance(float aX, float aY, float bX, float bY)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single> distanceSingleSingleSingleSingle
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"distance", 24)]
            set
            {
                // The same name, distance, is resolved here by its four Single parameters, so each
                // overload has its own shim.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Common.Detector.MathUtils), @"distance", typeof(global::System.Single), typeof(global::System.Single), typeof(global::System.Single), typeof(global::System.Single), typeof(global::System.Single));
            }
        }
        
        /// <summary>Sets the shim of MathUtils.round(float d)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Single, global::System.Int32> roundSingle
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"round", 24)]
            set
            {
                // The signature registered is Int32 returned from one Single parameter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Common.Detector.MathUtils), @"round", typeof(global::System.Int32), typeof(global::System.Single));
            }
        }
    }
}
