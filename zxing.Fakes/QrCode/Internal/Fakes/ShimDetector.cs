using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.QualityTools.Testing.Fakes;
using TypeInfo = System.Reflection.TypeInfo;

namespace ZXing.QrCode.Internal.Fakes
{
    /// <summary>
    /// Shim class for ZXing.QrCode.Internal.Detector.
    /// </summary>
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de Detector")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.QrCode.Internal.Detector))]
    public class ShimDetector : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.QrCode.Internal.Detector>
    {
        /// <summary>
        /// Initializes a new instance of the ShimDetector class.
        /// </summary>
        public ShimDetector()
        {
        }

        /// <summary>
        /// Initializes a new instance of the ShimDetector class that shims the specified instance.
        /// </summary>
        /// <param name="instance">
        /// The Detector instance to shim.
        /// </param>
        public ShimDetector(global::ZXing.QrCode.Internal.Detector instance) : 
                base(instance)
        {
        }

        /// <summary>
        /// Chooses the current proxy behavior for all instance methods before instance creation.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // With CurrentProxy, members that have no shim run the real Detector code. Use it when
            // a test shims only a few steps and needs the rest to behave normally.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Chooses the throwing proxy behavior for all instance methods before instance creation.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, any member that has no shim throws. A test then fails loudly if
            // it reaches a step it did not set up.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the behavior used for the type when a shim is not provided.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Behavior is write-only, so a test cannot read back which fallback is active.
            set
            {
                // Behavior has no getter. It attaches the fallback to the Detector type, which
                // controls what unshimmed members do. Set it before creating instances that should
                // use it.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.Detector), value);
            }
        }

        /// <summary>
        /// Sets the shim to run when the constructor for <see cref="global::ZXing.QrCode.Internal.Detector"/> is called.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.Detector, global::ZXing.Common.BitMatrix> ConstructorBitMatrix
        {
            // Like every setter here, this shim only takes effect while a ShimsContext is open in
            // the test. Outside one, setting it fails at run time.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // A constructor shim is static and has no Instance to bind. The delegate receives
                // the Detector being built, plus the BitMatrix argument. The real constructor body
                // is replaced, so fields it would set stay at their defaults unless the delegate
                // sets them.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, ".ctor", typeof(void), new Type[] {
                            typeof(global::ZXing.Common.BitMatrix)});
            }
        }

        /// <summary>
        /// Sets the shim of Detector.Image.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix> ImageGet
        {
            // Property shims target the accessor method, so the name here is get_Image and not
            // Image.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Image", 36)]
            set
            {
                // The per-instance delegate takes no receiver, so Uncurrify wraps it into a form
                // that also accepts the Detector. Passing this.Instance limits the shim to the one
                // object this ShimDetector wraps; other detectors keep their own behaviour.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "get_Image", typeof(global::ZXing.Common.BitMatrix), new Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of Detector.ResultPointCallback.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPointCallback> ResultPointCallbackGet
        {
            // Same pattern as ImageGet. This one returns the callback the detector uses, and the
            // delegate supplies it for this instance only.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ResultPointCallback", 36)]
            set
            {
                // The getter is looked up by its compiled name, get_ResultPointCallback. The name
                // and return type are strings and Type values, so if the library renames the
                // property or changes its type, this fails at run time and not at compile time.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "get_ResultPointCallback", typeof(global::ZXing.ResultPointCallback), new Type[0]);
            }
        }

        /// <summary>
        /// <para>Sets the shim of Detector.calculateModuleSizeOneWay(ResultPoint A, ResultPoint B).</para><para>Estimates module size based on two finder patterns -- it uses</para><para>{@link #sizeOfBlackWhiteBlackRunBothWays(int, int, int, int)} to figure the</para><para>width of each, measuring along the axis between their centers.</para><para>see sizeOfBlackWhiteBlackRunBothWays(int, int, int, int)</para>
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint, global::ZXing.ResultPoint, float> calculateModuleSizeOneWayResultPointResultPoint
        {
            // The target is non-public, so the lookup goes by the name string and not by a
            // compile-time reference.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("calculateModuleSizeOneWay", 36)]
            set
            {
                // The two ResultPoint entries must match the declared parameter order and types
                // exactly. A mismatch leaves the method unshimmed or makes the lookup fail.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "calculateModuleSizeOneWay", typeof(float), new Type[] {
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint)});
            }
        }

        /// <summary>
        /// Sets the shim of Detector.calculateModuleSize(ResultPoint topLeft, ResultPoint topRight, ResultPoint bottomLeft).
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, float> calculateModuleSizeResultPointResultPointResultPoint
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("calculateModuleSize", 36)]
            set
            {
                // Three ResultPoint parameters, in the order topLeft, topRight, bottomLeft,
                // identify this overload. The delegate receives them in that same order.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "calculateModuleSize", typeof(float), new Type[] {
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint)});
            }
        }

        /// <summary>
        /// <para>Sets the shim of Detector.computeDimension(ResultPoint topLeft, ResultPoint topRight, ResultPoint bottomLeft, float moduleSize).</para><para>Computes the dimension (number of modules on a side) of the QR Code based on the position</para><para>of the finder patterns and estimated module size.</para>
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, float, int, bool> computeDimensionResultPointResultPointResultPointSingleInt32Out
        {
            // This is a static method of Detector, so it is shimmed here on the type and has no
            // counterpart in AllInstances. Once set, it affects every caller in the current
            // ShimsContext, whatever the detector instance.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("computeDimension", 40)]
            set
            {
                // The last entry must be int made by-ref, because the target declares an out int.
                // A plain typeof(int) would describe a different signature and the lookup would
                // fail. The OutFunc delegate has to assign its out argument before returning, as
                // C# requires.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), "computeDimension", typeof(bool), new Type[] {
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(float),
                            typeof(int).MakeByRefType()});
            }
        }

        /// <summary>
        /// Sets the shim of Detector.createTransform(ResultPoint topLeft, ResultPoint topRight, ResultPoint bottomLeft, ResultPoint alignmentPattern, int dimension).
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, int, global::ZXing.Common.PerspectiveTransform> createTransformResultPointResultPointResultPointResultPointInt32
        {
            // The delegate's last parameter is the dimension, an int. It is the module count
            // computeDimension reports through its out argument.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("createTransform", 40)]
            set
            {
                // This is a static method and takes no Instance. The delegate is used as given,
                // because there is no receiver to add.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), "createTransform", typeof(global::ZXing.Common.PerspectiveTransform), new Type[] {
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(int)});
            }
        }

        /// <summary>
        /// <para>Sets the shim of Detector.detect().</para><para>Detects a QR Code in an image, simply.</para>
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DetectorResult> detect
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detect", 20)]
            set
            {
                // An empty Type[] selects the parameterless detect overload and not the one that
                // takes hints.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "detect", typeof(global::ZXing.Common.DetectorResult), new Type[0]);
            }
        }

        /// <summary>
        /// <para>Sets the shim of Detector.detect(IDictionary&lt;DecodeHintType, object&gt; hints).</para><para>Detects a QR Code in an image.</para><para>hints optional hints to detector</para>
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DetectorResult> detectIDictionaryOfDecodeHintTypeObject
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detect", 20)]
            set
            {
                // Both detect overloads share the name "detect". This single-entry Type[] selects
                // the overload that takes hints. The empty array on the other setter selects the
                // one without.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "detect", typeof(global::ZXing.Common.DetectorResult), new Type[] {
                            typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
            }
        }

        /// <summary>
        /// Sets the shim of Detector.findAlignmentInRegion(float overallEstSize, int estAlignmentX, int estAlignmentY, float allowanceFactor).
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float, int, int, float, global::ZXing.QrCode.Internal.AlignmentPattern> findAlignmentInRegionSingleInt32Int32Single
        {
            // The target returns an AlignmentPattern, so a delegate that returns null gives the
            // caller no alignment pattern to work with.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("findAlignmentInRegion", 36)]
            set
            {
                // The parameter list is float, int, int, float, matching overallEstSize,
                // estAlignmentX, estAlignmentY and allowanceFactor in that order.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "findAlignmentInRegion", typeof(global::ZXing.QrCode.Internal.AlignmentPattern), new Type[] {
                            typeof(float),
                            typeof(int),
                            typeof(int),
                            typeof(float)});
            }
        }

        /// <summary>
        /// Sets the shim of Detector.processFinderPatternInfo(FinderPatternInfo info).
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternInfo, global::ZXing.Common.DetectorResult> processFinderPatternInfoFinderPatternInfo
        {
            // The real method takes a FinderPatternInfo; the shimmed delegate replaces it for this
            // instance only.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("processFinderPatternInfo", 36)]
            set
            {
                // Shimming this step lets a test hand back a prepared DetectorResult straight from
                // the finder pattern info, skipping the geometry helpers below it.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "processFinderPatternInfo", typeof(global::ZXing.Common.DetectorResult), new Type[] {
                            typeof(global::ZXing.QrCode.Internal.FinderPatternInfo)});
            }
        }

        /// <summary>
        /// Sets the shim of Detector.sampleGrid(BitMatrix image, PerspectiveTransform transform, int dimension).
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.Common.PerspectiveTransform, int, global::ZXing.Common.BitMatrix> sampleGridBitMatrixPerspectiveTransformInt32
        {
            // The delegate's parameters follow the target's order: the image, then the transform,
            // then the dimension.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("sampleGrid", 40)]
            set
            {
                // This is a static method shimmed for the whole type. A replacement BitMatrix
                // returned here is what the later decoding steps see, so tests can feed a prepared
                // grid without a real image.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), "sampleGrid", typeof(global::ZXing.Common.BitMatrix), new Type[] {
                            typeof(global::ZXing.Common.BitMatrix),
                            typeof(global::ZXing.Common.PerspectiveTransform),
                            typeof(int)});
            }
        }

        /// <summary>
        /// <para>Sets the shim of Detector.sizeOfBlackWhiteBlackRunBothWays(int fromX, int fromY, int toX, int toY).</para><para>Computes the total width of a finder pattern by looking for a black-white-black run from the center</para><para>in the direction of another point (another finder pattern center), and in the opposite direction too.</para>
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int, int, float> sizeOfBlackWhiteBlackRunBothWaysInt32Int32Int32Int32
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("sizeOfBlackWhiteBlackRunBothWays", 36)]
            set
            {
                // This uses the same four-int signature as sizeOfBlackWhiteBlackRun. Only the
                // method name tells the two apart, so check the string when copying between them.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "sizeOfBlackWhiteBlackRunBothWays", typeof(float), new Type[] {
                            typeof(int),
                            typeof(int),
                            typeof(int),
                            typeof(int)});
            }
        }

        /// <summary>
        /// <para>Sets the shim of Detector.sizeOfBlackWhiteBlackRun(int fromX, int fromY, int toX, int toY).</para><para>This method traces a line from a point in the image, in the direction towards another point.</para><para>It begins in a black region, and keeps going until it finds white, then black, then white again.</para><para> It reports the distance from the start to this point.</para><para> This is used when figuring out how wide a finder pattern is, when the finder pattern</para><para> may be skewed or rotated.</para>
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int, int, float> sizeOfBlackWhiteBlackRunInt32Int32Int32Int32
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("sizeOfBlackWhiteBlackRun", 36)]
            set
            {
                // The four ints are fromX, fromY, toX and toY in that order. The delegate returns
                // the traced distance as a float.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify(value), typeof(global::ZXing.QrCode.Internal.Detector), this.Instance, "sizeOfBlackWhiteBlackRun", typeof(float), new Type[] {
                            typeof(int),
                            typeof(int),
                            typeof(int),
                            typeof(int)});
            }
        }

        /// <summary>
        /// Shim type providing shims for instance methods of type Detector. Methods of this class invoke the test delegates set on the parent type.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the shim of Detector.Image.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, global::ZXing.Common.BitMatrix> ImageGet
            {
                // The delegate's extra first parameter is the Detector whose Image is being read.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Image", 36)]
                set
                {
                    // Passing null as the instance makes the shim apply to every Detector. The
                    // delegate already takes the Detector as its first argument, so it is passed
                    // as is, without Uncurrify.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "get_Image", typeof(global::ZXing.Common.BitMatrix), new Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of Detector.ResultPointCallback.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, global::ZXing.ResultPointCallback> ResultPointCallbackGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ResultPointCallback", 36)]
                set
                {
                    // The delegate applies to every Detector and receives the instance as its
                    // first argument.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "get_ResultPointCallback", typeof(global::ZXing.ResultPointCallback), new Type[0]);
                }
            }

            /// <summary>
            /// <para>Sets the shim of Detector.calculateModuleSizeOneWay(ResultPoint A, ResultPoint B).</para><para>Estimates module size based on two finder patterns -- it uses {@link #sizeOfBlackWhiteBlackRunBothWays(int, int, int, int)} to figure the width of each, measuring along the axis between their centers.</para><para>see sizeOfBlackWhiteBlackRunBothWays(int, int, int, int)</para>
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, global::ZXing.ResultPoint, global::ZXing.ResultPoint, float> calculateModuleSizeOneWayResultPointResultPoint
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("calculateModuleSizeOneWay", 36)]
                set
                {
                    // This applies to all instances. The delegate's first argument is the
                    // Detector, followed by the two ResultPoints.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "calculateModuleSizeOneWay", typeof(float), new Type[] {
                                typeof(global::ZXing.ResultPoint),
                                typeof(global::ZXing.ResultPoint)});
                }
            }

            /// <summary>
            /// Sets the shim of Detector.calculateModuleSize(ResultPoint topLeft, ResultPoint topRight, ResultPoint bottomLeft).
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, float> calculateModuleSizeResultPointResultPointResultPoint
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("calculateModuleSize", 36)]
                set
                {
                    // This applies to all instances. The Detector comes first, then topLeft,
                    // topRight and bottomLeft.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "calculateModuleSize", typeof(float), new Type[] {
                                typeof(global::ZXing.ResultPoint),
                                typeof(global::ZXing.ResultPoint),
                                typeof(global::ZXing.ResultPoint)});
                }
            }

            /// <summary>
            /// <para>Sets the shim of Detector.detect().</para><para>Detects a QR Code in an image, simply.</para>
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, global::ZXing.Common.DetectorResult> detect
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detect", 20)]
                set
                {
                    // This applies to every Detector. The empty Type[] picks the parameterless
                    // overload.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "detect", typeof(global::ZXing.Common.DetectorResult), new Type[0]);
                }
            }

            /// <summary>
            /// <para>Sets the shim of Detector.detect(IDictionary&lt;DecodeHintType, object&gt; hints).</para><para>Detects a QR Code in an image.</para><para>hints optional hints to detector</para>
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DetectorResult> detectIDictionaryOfDecodeHintTypeObject
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detect", 20)]
                set
                {
                    // This applies to every Detector. The IDictionary entry picks the overload
                    // that takes hints.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "detect", typeof(global::ZXing.Common.DetectorResult), new Type[] {
                                typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
                }
            }

            /// <summary>
            /// Sets the shim of Detector.findAlignmentInRegion(float overallEstSize, int estAlignmentX, int estAlignmentY, float allowanceFactor).
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, float, int, int, float, global::ZXing.QrCode.Internal.AlignmentPattern> findAlignmentInRegionSingleInt32Int32Single
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("findAlignmentInRegion", 36)]
                set
                {
                    // This applies to every Detector. The delegate takes the instance, then float,
                    // int, int, float.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "findAlignmentInRegion", typeof(global::ZXing.QrCode.Internal.AlignmentPattern), new Type[] {
                                typeof(float),
                                typeof(int),
                                typeof(int),
                                typeof(float)});
                }
            }

            /// <summary>
            /// Sets the shim of Detector.processFinderPatternInfo(FinderPatternInfo info).
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, global::ZXing.QrCode.Internal.FinderPatternInfo, global::ZXing.Common.DetectorResult> processFinderPatternInfoFinderPatternInfo
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("processFinderPatternInfo", 36)]
                set
                {
                    // This applies to every Detector, and the delegate receives the instance
                    // before the FinderPatternInfo.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "processFinderPatternInfo", typeof(global::ZXing.Common.DetectorResult), new Type[] {
                                typeof(global::ZXing.QrCode.Internal.FinderPatternInfo)});
                }
            }

            /// <summary>
            /// <para>Sets the shim of Detector.sizeOfBlackWhiteBlackRunBothWays(int fromX, int fromY, int toX, int toY).</para><para>Computes the total width of a finder pattern by looking for a black-white-black run from the center in the direction of another point (another finder pattern center), and in the opposite direction too.</para>
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, int, int, int, int, float> sizeOfBlackWhiteBlackRunBothWaysInt32Int32Int32Int32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("sizeOfBlackWhiteBlackRunBothWays", 36)]
                set
                {
                    // This applies to every Detector. The name string is what separates it from
                    // sizeOfBlackWhiteBlackRun, which has the same parameter types.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "sizeOfBlackWhiteBlackRunBothWays", typeof(float), new Type[] {
                                typeof(int),
                                typeof(int),
                                typeof(int),
                                typeof(int)});
                }
            }

            /// <summary>
            /// <para>Sets the shim of Detector.sizeOfBlackWhiteBlackRun(int fromX, int fromY, int toX, int toY).</para><para>This method traces a line from a point in the image, in the direction towards another point.</para><para>It begins in a black region, and keeps going until it finds white, then black, then white again.</para><para> It reports the distance from the start to this point.</para><para> This is used when figuring out how wide a finder pattern is, when the finder pattern</para><para> may be skewed or rotated.</para>
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Detector, int, int, int, int, float> sizeOfBlackWhiteBlackRunInt32Int32Int32Int32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("sizeOfBlackWhiteBlackRun", 36)]
                set
                {
                    // This applies to every Detector. The delegate receives the instance, then
                    // fromX, fromY, toX and toY.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Detector), null, "sizeOfBlackWhiteBlackRun", typeof(float), new Type[] {
                                typeof(int),
                                typeof(int),
                                typeof(int),
                                typeof(int)});
                }
            }
        }
    }
}
