/*
 * Lets tests replace what MonochromeRectangleDetector's constructor and its detect,
 * blackWhiteRange and findCornerFromCenter methods do, by registering delegates with the Fakes
 * shim runtime. A setter only registers a delegate; nothing runs until the matching detector
 * member is called. Delegates set on an instance of this class are bound to the detector it wraps
 * (base.Instance). The static constructor setter and the AllInstances setters pass a null
 * instance, so they apply to every detector. The static Behavior setter attaches the fallback used
 * for members that have no delegate, and BehaveAsCurrent or BehaveAsNotImplemented pick that
 * fallback.
 */
namespace ZXing.Common.Detector.Fakes
{
    /// <summary>Shim type for ZXing.Common.Detector.MonochromeRectangleDetector </summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute(@"Shim de MonochromeRectangleDetector")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Common.Detector.MonochromeRectangleDetector))]
    public class ShimMonochromeRectangleDetector : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Common.Detector.MonochromeRectangleDetector>
    {
        /// <summary>Initializes a new instance of the <see cref= "ShimMonochromeRectangleDetector"/> shim class. </summary>
        public ShimMonochromeRectangleDetector()
        {
        }
        
        /// <summary>Initializes a new instance of the <see cref= "ShimMonochromeRectangleDetector"/> class. </summary>
        /// <param name="instance">The instance to be shimmed.</param>
        public ShimMonochromeRectangleDetector(global::ZXing.Common.Detector.MonochromeRectangleDetector instance) : 
                base(instance)
        {
        }

        /// <summary>Sets the current behavior of the shimmed class as behavior proxy for current type if present, NotImplemented otherwise.</summary>
        public static void BehaveAsCurrent()
        {
            // Both helpers go through the static Behavior setter, so they affect the whole
            // MonochromeRectangleDetector type and not only the instance this shim wraps.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the current behavior of the shimmed class so that it invokes the NotImplemented delegates. </summary>
        public static void BehaveAsNotImplemented()
        {
            // Same route as BehaveAsCurrent, but it attaches the NotImplemented behavior instead
            // of the current proxy.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the current behavior of the shimmed class.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The property is write-only, so a test cannot read back which behavior is attached.
            set
            {
                // The behavior is attached by type rather than through base.Instance, which is why
                // this property is static.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Common.Detector.MonochromeRectangleDetector), value);
            }
        }
        
        /// <summary>Sets the shim of MonochromeRectangleDetector.MonochromeRectangleDetector(BitMatrix image)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.Detector.MonochromeRectangleDetector, global::ZXing.Common.BitMatrix> ConstructorBitMatrix
        {
            // ".ctor" is the runtime name of an instance constructor. The delegate receives the
            // object being constructed as its first argument and the BitMatrix as its second.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@".ctor", 20)]
            set
            {
                // default(object) is null, so the constructor shim is not tied to one detector.
                // typeof(void) fills the return-type slot, and the BitMatrix type that follows
                // identifies which constructor is meant.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.Detector.MonochromeRectangleDetector), default(object), @".ctor", typeof(void), typeof(global::ZXing.Common.BitMatrix));
            }
        }
        
        /// <summary>Sets the shim of MonochromeRectangleDetector.blackWhiteRange(int fixedDimension, int maxWhiteRun, int minDim, int maxDim, bool horizontal)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Boolean, global::System.Int32[]> blackWhiteRangeInt32Int32Int32Int32Boolean
        {
            // This is a per-instance setter. The delegate takes only the method's five arguments,
            // because the target detector is already fixed by base.Instance.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"blackWhiteRange", 36)]
            set
            {
                // Uncurrify is typed with the detector as its first type argument, which turns the
                // five-argument delegate into the detector-first form that the AllInstances setter
                // passes directly. The type list gives the int[] return type first, built with
                // MakeArrayType, then four ints and the bool in declaration order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Common.Detector.MonochromeRectangleDetector, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Boolean, global::System.Int32[]>(value), typeof(global::ZXing.Common.Detector.MonochromeRectangleDetector), base.Instance, @"blackWhiteRange", typeof(global::System.Int32).MakeArrayType(), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Boolean));
            }
        }
        
        /// <summary>Sets the shim of MonochromeRectangleDetector.detect()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint[]> detect
        {
            // detect is registered through SetShimPublicInstance. blackWhiteRange and
            // findCornerFromCenter are registered through SetShimNonPublicInstance.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"detect", 20)]
            set
            {
                // detect has no parameters, so the type list holds only the ResultPoint[] return
                // type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Common.Detector.MonochromeRectangleDetector, global::ZXing.ResultPoint[]>(value), typeof(global::ZXing.Common.Detector.MonochromeRectangleDetector), base.Instance, @"detect", typeof(global::ZXing.ResultPoint).MakeArrayType());
            }
        }
        
        /// <summary>Sets the shim of MonochromeRectangleDetector.findCornerFromCenter(int centerX, int deltaX, int left, int right, int centerY, int deltaY, int top, int bottom, int maxWhiteRun)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::ZXing.ResultPoint> findCornerFromCenterInt32Int32Int32Int32Int32Int32Int32Int32Int32
        {
            // The nine int parameters are told apart only by position. A replacement delegate must
            // therefore read them in the order centerX, deltaX, left, right, centerY, deltaY, top,
            // bottom, maxWhiteRun.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"findCornerFromCenter", 36)]
            set
            {
                // The list holds the ResultPoint return type followed by nine typeof(Int32)
                // entries, one for each of the method's nine parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Common.Detector.MonochromeRectangleDetector, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::ZXing.ResultPoint>(value), typeof(global::ZXing.Common.Detector.MonochromeRectangleDetector), base.Instance, @"findCornerFromCenter", typeof(global::ZXing.ResultPoint), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32));
            }
        }
        
        /// <summary>Shim type for ZXing.Common.Detector.MonochromeRectangleDetector </summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim of MonochromeRectangleDetector.blackWhiteRange(int fixedDimension, int maxWhiteRun, int minDim, int maxDim, bool horizontal)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.Detector.MonochromeRectangleDetector, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Boolean, global::System.Int32[]> blackWhiteRangeInt32Int32Int32Int32Boolean
            {
                // AllInstances delegates take the detector as an explicit first argument. One
                // delegate can then serve every detector and still see which one was called.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"blackWhiteRange", 36)]
                set
                {
                    // The delegate is passed through without Uncurrify because it already takes
                    // the detector first. default(object) leaves the shim unbound to any single
                    // instance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.Detector.MonochromeRectangleDetector), default(object), @"blackWhiteRange", typeof(global::System.Int32).MakeArrayType(), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Boolean));
                }
            }
            
            /// <summary>Sets the shim of MonochromeRectangleDetector.detect()</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.Detector.MonochromeRectangleDetector, global::ZXing.ResultPoint[]> detect
            {
                // detect takes no arguments, so here the delegate's only parameter is the detector
                // being asked to detect.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"detect", 20)]
                set
                {
                    // As in the per-instance detect setter, the registration is public; the only
                    // difference is the null instance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.Detector.MonochromeRectangleDetector), default(object), @"detect", typeof(global::ZXing.ResultPoint).MakeArrayType());
                }
            }
            
            /// <summary>Sets the shim of MonochromeRectangleDetector.findCornerFromCenter(int centerX, int deltaX, int left, int right, int centerY, int deltaY, int top, int bottom, int maxWhiteRun)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.Detector.MonochromeRectangleDetector, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Int32, global::ZXing.ResultPoint> findCornerFromCenterInt32Int32Int32Int32Int32Int32Int32Int32Int32
            {
                // The delegate takes the detector followed by the nine int arguments in their
                // declared order, and it returns the ResultPoint used in place of the real result.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"findCornerFromCenter", 36)]
                set
                {
                    // The parameter type list matches the per-instance registration exactly, so
                    // both setters name the same method. This one binds no instance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.Detector.MonochromeRectangleDetector), default(object), @"findCornerFromCenter", typeof(global::ZXing.ResultPoint), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32));
                }
            }
        }
    }
}
