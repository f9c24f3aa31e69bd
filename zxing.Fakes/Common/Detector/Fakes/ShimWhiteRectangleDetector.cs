/*
 * Lets tests replace what WhiteRectangleDetector does through delegates registered with the Fakes
 * shim runtime. The replaceable members are its two constructors, its two static Create factories,
 * and its instance methods detect, centerEdges, containsBlackPoint and getBlackPointOnSegment. The
 * constructor and Create setters are static and are not bound to any instance. Each
 * instance-method setter appears twice: once on a shim object, bound to the detector it wraps, and
 * once under AllInstances, where it applies to every detector and receives the detector as its
 * first argument. Overloads that share a name are told apart only by the parameter-type list each
 * setter passes to the runtime.
 */
namespace ZXing.Common.Detector.Fakes
{
    /// <summary>Shim type for ZXing.Common.Detector.WhiteRectangleDetector </summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute(@"Shim de WhiteRectangleDetector")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Common.Detector.WhiteRectangleDetector))]
    public class ShimWhiteRectangleDetector : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Common.Detector.WhiteRectangleDetector>
    {
        /// <summary>Initializes a new instance of the <see cref= "ShimWhiteRectangleDetector"/> shim class. </summary>
        public ShimWhiteRectangleDetector()
        {
        }
        
        /// <summary>Initializes a new instance of the <see cref= "ShimWhiteRectangleDetector"/> class. </summary>
        /// <param name="instance">The instance to be shimmed.</param>
        public ShimWhiteRectangleDetector(global::ZXing.Common.Detector.WhiteRectangleDetector instance) : 
                base(instance)
        {
        }

        /// <summary>Sets the current behavior of the shimmed class as behavior proxy for current type if present, NotImplemented otherwise.</summary>
        public static void BehaveAsCurrent()
        {
            // The helper sets the static Behavior property, so it applies to the
            // WhiteRectangleDetector type as a whole, whichever shim object it is called through.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the current behavior of the shimmed class so that it invokes the NotImplemented delegates. </summary>
        public static void BehaveAsNotImplemented()
        {
            // Same route as BehaveAsCurrent, but it attaches the NotImplemented behavior instead.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the current behavior of the shimmed class.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The property is write-only; a test cannot query which behavior is currently
            // attached.
            set
            {
                // The behavior is attached to the type, not to base.Instance, so it covers every
                // detector.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), value);
            }
        }
        
        /// <summary>Sets the shim of WhiteRectangleDetector.WhiteRectangleDetector(BitMatrix image)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.Detector.WhiteRectangleDetector, global::ZXing.Common.BitMatrix> ConstructorBitMatrix
        {
            // The delegate receives the detector under construction and the image. Because the
            // shim is static and registered with a null instance, it runs for every detector built
            // with this one-argument constructor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@".ctor", 36)]
            set
            {
                // The constructors are registered as non-public instance members. The Create
                // factories below, which take the same parameter lists, are registered as public
                // static members.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), default(object), @".ctor", typeof(void), typeof(global::ZXing.Common.BitMatrix));
            }
        }
        
        /// <summary>Sets the shim of WhiteRectangleDetector.WhiteRectangleDetector(BitMatrix image, int initSize, int x, int y)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.Detector.WhiteRectangleDetector, global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::System.Int32> ConstructorBitMatrixInt32Int32Int32
        {
            // This constructor shares the name ".ctor" with the one-argument constructor. Only the
            // three extra Int32 types in its registration select this overload.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@".ctor", 36)]
            set
            {
                // The three ints follow the image in the order initSize, x, y. A replacement
                // Action receives them in that order, after the instance and the image.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), default(object), @".ctor", typeof(void), typeof(global::ZXing.Common.BitMatrix), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32));
            }
        }
        
        /// <summary>Sets the shim of WhiteRectangleDetector.Create(BitMatrix image)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.Common.Detector.WhiteRectangleDetector> CreateBitMatrix
        {
            // A replacement Func decides what Create returns, in place of Create's own body.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"Create", 24)]
            set
            {
                // The list gives the WhiteRectangleDetector return type first, then the BitMatrix.
                // It differs from the four-parameter overload's list only by the missing ints.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), @"Create", typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), typeof(global::ZXing.Common.BitMatrix));
            }
        }
        
        /// <summary>Sets the shim of WhiteRectangleDetector.Create(BitMatrix image, int initSize, int x, int y)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::System.Int32, global::ZXing.Common.Detector.WhiteRectangleDetector> CreateBitMatrixInt32Int32Int32
        {
            // Shares the name "Create" with the one-argument factory. The delegate receives image,
            // initSize, x and y in that order.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"Create", 24)]
            set
            {
                // The three trailing Int32 entries are what make the runtime bind this delegate to
                // the four-parameter Create, not the one-parameter one.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), @"Create", typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), typeof(global::ZXing.Common.BitMatrix), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32));
            }
        }
        
        /// <summary>Sets the shim of WhiteRectangleDetector.centerEdges(ResultPoint y, ResultPoint z, ResultPoint x, ResultPoint t)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint[]> centerEdgesResultPointResultPointResultPointResultPoint
        {
            // The parameter names y, z, x, t are kept as they stand. The delegate receives the
            // four ResultPoints in that order and returns the ResultPoint array.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"centerEdges", 36)]
            set
            {
                // Uncurrify adds the detector as a leading parameter, and base.Instance limits the
                // shim to the wrapped detector. The array return type is built with MakeArrayType.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Common.Detector.WhiteRectangleDetector, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint[]>(value), typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), base.Instance, @"centerEdges", typeof(global::ZXing.ResultPoint).MakeArrayType(), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint));
            }
        }
        
        /// <summary>Sets the shim of WhiteRectangleDetector.containsBlackPoint(int a, int fixed_Renamed, bool horizontal)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32, global::System.Int32, global::System.Int32, global::System.Boolean, global::System.Boolean> containsBlackPointInt32Int32Int32Boolean
        {
            // The delegate receives a, fixed_Renamed and horizontal in that order, and returns the
            // bool used in place of the real method's result.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"containsBlackPoint", 36)]
            set
            {
                // The list gives the Boolean return type first, then three Int32 entries and a
                // Boolean. The return type and the last parameter are both bool, so their position
                // in the list matters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Common.Detector.WhiteRectangleDetector, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Boolean, global::System.Boolean>(value), typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), base.Instance, @"containsBlackPoint", typeof(global::System.Boolean), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Boolean));
            }
        }
        
        /// <summary>Sets the shim of WhiteRectangleDetector.detect()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint[]> detect
        {
            // detect takes no arguments. The per-instance delegate only returns the ResultPoint
            // array for the wrapped detector.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"detect", 20)]
            set
            {
                // detect is registered as a public instance method, whereas the other instance
                // methods in this file are registered as non-public.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Common.Detector.WhiteRectangleDetector, global::ZXing.ResultPoint[]>(value), typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), base.Instance, @"detect", typeof(global::ZXing.ResultPoint).MakeArrayType());
            }
        }
        
        /// <summary>Sets the shim of WhiteRectangleDetector.getBlackPointOnSegment(float aX, float aY, float bX, float bY)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::ZXing.ResultPoint> getBlackPointOnSegmentSingleSingleSingleSingle
        {
            // The four floats are the endpoints of a segment, read as aX, aY, bX, bY. The delegate
            // returns the ResultPoint given in place of the method's own search result.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"getBlackPointOnSegment", 36)]
            set
            {
                // The list gives the ResultPoint return type, then four Single entries matching
                // the float parameters in declaration order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Common.Detector.WhiteRectangleDetector, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::ZXing.ResultPoint>(value), typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), base.Instance, @"getBlackPointOnSegment", typeof(global::ZXing.ResultPoint), typeof(global::System.Single), typeof(global::System.Single), typeof(global::System.Single), typeof(global::System.Single));
            }
        }
        
        /// <summary>Shim type for ZXing.Common.Detector.WhiteRectangleDetector </summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim of WhiteRectangleDetector.centerEdges(ResultPoint y, ResultPoint z, ResultPoint x, ResultPoint t)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.Detector.WhiteRectangleDetector, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint[]> centerEdgesResultPointResultPointResultPointResultPoint
            {
                // This delegate adds the detector as its first argument ahead of the four
                // ResultPoints, so one delegate can serve every detector.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"centerEdges", 36)]
                set
                {
                    // The delegate is registered without Uncurrify because it already takes the
                    // detector first. default(object) leaves the shim unbound to a single
                    // instance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), default(object), @"centerEdges", typeof(global::ZXing.ResultPoint).MakeArrayType(), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint));
                }
            }
            
            /// <summary>Sets the shim of WhiteRectangleDetector.containsBlackPoint(int a, int fixed_Renamed, bool horizontal)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.Detector.WhiteRectangleDetector, global::System.Int32, global::System.Int32, global::System.Int32, global::System.Boolean, global::System.Boolean> containsBlackPointInt32Int32Int32Boolean
            {
                // Like the per-instance version, but the delegate also receives the detector whose
                // containsBlackPoint was called.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"containsBlackPoint", 36)]
                set
                {
                    // Same non-public registration and type list as the per-instance setter, with
                    // a null instance so it applies to all detectors.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), default(object), @"containsBlackPoint", typeof(global::System.Boolean), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Boolean));
                }
            }
            
            /// <summary>Sets the shim of WhiteRectangleDetector.detect()</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.Detector.WhiteRectangleDetector, global::ZXing.ResultPoint[]> detect
            {
                // The delegate receives only the detector and returns the ResultPoint array for
                // it.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"detect", 20)]
                set
                {
                    // Public registration, matching the per-instance detect setter apart from the
                    // null instance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), default(object), @"detect", typeof(global::ZXing.ResultPoint).MakeArrayType());
                }
            }
            
            /// <summary>Sets the shim of WhiteRectangleDetector.getBlackPointOnSegment(float aX, float aY, float bX, float bY)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.Detector.WhiteRectangleDetector, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::ZXing.ResultPoint> getBlackPointOnSegmentSingleSingleSingleSingle
            {
                // The delegate receives the detector followed by aX, aY, bX, bY.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(@"getBlackPointOnSegment", 36)]
                set
                {
                    // Same name and Single type list as the per-instance registration, so both
                    // setters target the same method overload.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.Detector.WhiteRectangleDetector), default(object), @"getBlackPointOnSegment", typeof(global::ZXing.ResultPoint), typeof(global::System.Single), typeof(global::System.Single), typeof(global::System.Single), typeof(global::System.Single));
                }
            }
        }
    }
}
