using System;
using Microsoft.QualityTools.Testing.Fakes;
using ZXing.Common;

namespace ZXing.Aztec.Internal.Fakes
{
    /// <summary>Shim for ZXing.Aztec.Internal.Detector.</summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [System.Diagnostics.DebuggerDisplay("Shim de Detector")]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.Internal.Detector))]
    public class ShimDetector : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Aztec.Internal.Detector>
    {
        /// <summary>Constructor.</summary>
        public ShimDetector()
        {
        }

        /// <summary>Constructor.</summary>
        public ShimDetector(global::ZXing.Aztec.Internal.Detector instance) : base(instance)
        {
        }

        /// <summary>Behavior.</summary>
        public static void BehaveAsCurrent()
        {
            // This attaches a proxy to the current ShimBehaviors setting, so Detector members
            // without a delegate follow whatever global behaviour is in force at call time.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Behavior.</summary>
        public static void BehaveAsNotImplemented()
        {
            // After this, any Detector member without a delegate throws rather than running its
            // real code. This includes overloads that were not shimmed.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Shim Behavior.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior { set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Aztec.Internal.Detector), value); } }

        /// <summary>Sets the shim for instance constructor<br /><code>Detector(BitMatrix)</code>.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.Internal.Detector, global::ZXing.Common.BitMatrix> ConstructorBitMatrix 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // This replaces the body of the BitMatrix constructor for every new Detector; the
                // null instance means no single object is targeted. The delegate receives the new
                // object and the matrix argument, and the real constructor body does not run.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, ".ctor", typeof(void), new System.Type[]{typeof(global::ZXing.Common.BitMatrix) }); 
            }
        }

        /// <summary>Sets the shim for type constructor<br /><code>Detector()</code>.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // A type constructor is never public, so it is registered as non-public static
                // with an empty parameter list. The delegate runs in place of the type
                // initializer.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Detector), ".cctor", typeof(void), new System.Type[] { }); 
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>AztecDetectorResult Detector.detect()</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.detect =
        /// () =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<AztecDetectorResult> detect 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detect", 20)]
            set
            {
                // detect is overloaded, and the empty Type array is what selects the parameterless
                // overload rather than detect(bool). Uncurrify supplies the Detector as the first
                // parameter, and Instance restricts the detour to the wrapped object.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Detector, AztecDetectorResult>(), typeof(global::ZXing.Aztec.Internal.Detector), Instance, "detect", typeof(AztecDetectorResult), new System.Type[]{ });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>AztecDetectorResult Detector.detect(bool)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.detectBoolean =
        /// (isMirror) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool, AztecDetectorResult> detectBoolean 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detect", 20)]
            set
            {
                // The single typeof(bool) entry selects detect(bool). Each overload is shimmed
                // separately, so this delegate does not intercept calls to detect().
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Detector, bool, AztecDetectorResult>(), typeof(global::ZXing.Aztec.Internal.Detector), Instance, "detect", typeof(AztecDetectorResult), new System.Type[]{typeof(bool) });
            }
        }

        /// <summary>Sets the shim for static metho<br /><code>float Detector.distance(ResultPoint, ResultPoint)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// ShimDetector.distanceResultPointResultPoint =
        /// (pattern1, pattern2) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint, global::ZXing.ResultPoint, float> distanceResultPointResultPoint 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("distance", 40)]
            set
            {
                // distance is static and non-public, so it is found by its name and its two
                // ResultPoint parameters. It has no instance and affects every caller while the
                // shim context is open.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Detector), "distance", typeof(float), new System.Type[]{typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint) });
            }
        }

        /// <summary>Sets the shim for static metho<br /><code>ResultPoint[] Detector.expandSquare(ResultPoint[], float, float)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// ShimDetector.expandSquareResultPointArraySingleSingle =
        /// (cornerPoints, oldSide, newSide) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint[], float, float, global::ZXing.ResultPoint[]> expandSquareResultPointArraySingleSingle 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("expandSquare", 40)]
            set
            {
                // Both the return type and the first parameter are ResultPoint arrays built with
                // MakeArrayType. The two float parameters appear as Single in the property name
                // but are given here as typeof(float).
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Detector), "expandSquare", typeof(global::ZXing.ResultPoint).MakeArrayType(), new System.Type[]{typeof(global::ZXing.ResultPoint).MakeArrayType(), typeof(float), typeof(float) });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>bool Detector.extractParameters(ResultPoint[])</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.extractParametersResultPointArray =
        /// (bullseyeCorners) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint[], bool> extractParametersResultPointArray 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("extractParameters", 36)]
            set
            {
                // extractParameters is non-public, and it is matched by name, the ResultPoint
                // array parameter and the bool return type. Uncurrify adds the Detector receiver,
                // and Instance limits the detour to this object.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Detector, global::ZXing.ResultPoint[], bool>(), typeof(global::ZXing.Aztec.Internal.Detector), Instance, "extractParameters", typeof(bool), new System.Type[]{typeof(global::ZXing.ResultPoint).MakeArrayType() });
            }
        }

        /// <summary>Sets the shim for static metho<br /><code>int Detector.getCorrectedParameterData(long, bool)</code>.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<long, bool, int> getCorrectedParameterDataInt64Boolean 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getCorrectedParameterData", 40)]
            set
            {
                // The first parameter is declared long, so the entry must be typeof(long);
                // typeof(int) would match no method. As a static shim it has no per-object form
                // and affects every caller.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Detector), "getCorrectedParameterData", typeof(int), new System.Type[]{typeof(long), typeof(bool) });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>int Detector.getDimension()</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.getDimension =
        /// () =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> getDimension 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getDimension", 36)]
            set
            {
                // There are no parameters, so the Type array is empty. Only the name and the int
                // return type identify the target.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Detector, int>(), typeof(global::ZXing.Aztec.Internal.Detector), Instance, "getDimension", typeof(int), new System.Type[]{ });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>ResultPoint[] Detector.getMatrixCornerPoints(ResultPoint[])</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.getMatrixCornerPointsResultPointArray =
        /// (bullseyeCorners) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint[], global::ZXing.ResultPoint[]> getMatrixCornerPointsResultPointArray 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getMatrixCornerPoints", 36)]
            set
            {
                // The return type and the single parameter are both ResultPoint arrays, so each is
                // built with MakeArrayType.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Detector, global::ZXing.ResultPoint[], global::ZXing.ResultPoint[]>(), typeof(global::ZXing.Aztec.Internal.Detector), Instance, "getMatrixCornerPoints", typeof(global::ZXing.ResultPoint).MakeArrayType(), new System.Type[]{typeof(global::ZXing.ResultPoint).MakeArrayType() });
            }
        }

        /// <summary>Sets the shim for static metho<br /><code>int Detector.getRotation(int[], int)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// ShimDetector.getRotationInt32ArrayInt32 =
        /// (sides, shift) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[], int, int> getRotationInt32ArrayInt32 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getRotation", 40)]
            set
            {
                // Parameters are listed in declaration order, an int array and then an int. As a
                // static target it applies to all callers.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Detector), "getRotation", typeof(int), new System.Type[]{typeof(int).MakeArrayType(), typeof(int) });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>bool Detector.isValid(int, int)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.isValidInt32Int32 =
        /// (x, y) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, bool> isValidInt32Int32 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("isValid", 36)]
            set
            {
                // isValid is overloaded, and the two int entries select the coordinate form. The
                // delegate's x and y order has to match the Type array order.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Detector, int, int, bool>(), typeof(global::ZXing.Aztec.Internal.Detector), Instance, "isValid", typeof(bool), new System.Type[]{typeof(int), typeof(int) });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>bool Detector.isValid(ResultPoint)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.isValidResultPoint =
        /// (point) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint, bool> isValidResultPoint 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("isValid", 36)]
            set
            {
                // The single ResultPoint entry selects the point overload of isValid. Setting one
                // overload leaves the other untouched.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Detector, global::ZXing.ResultPoint, bool>(), typeof(global::ZXing.Aztec.Internal.Detector), Instance, "isValid", typeof(bool), new System.Type[]{typeof(global::ZXing.ResultPoint) });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>BitMatrix Detector.sampleGrid(BitMatrix, ResultPoint, ResultPoint, ResultPoint, ResultPoint)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.sampleGridBitMatrixResultPointResultPointResultPointResultPoint =
        /// (image, topLeft, topRight, bottomRight, bottomLeft) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.Common.BitMatrix> sampleGridBitMatrixResultPointResultPointResultPointResultPoint 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("sampleGrid", 36)]
            set
            {
                // There are five parameters, and the Type array order must follow the delegate's
                // order: the BitMatrix, then the corner points named topLeft, topRight,
                // bottomRight and bottomLeft in the sample. The return type is a BitMatrix as
                // well, so it is listed separately from the parameters.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Detector, global::ZXing.Common.BitMatrix, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.Common.BitMatrix>(), typeof(global::ZXing.Aztec.Internal.Detector), Instance, "sampleGrid", typeof(global::ZXing.Common.BitMatrix), new System.Type[]{typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint) });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>int Detector.sampleLine(ResultPoint, ResultPoint, int)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.sampleLineResultPointResultPointInt32 =
        /// (p1, p2, size) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint, global::ZXing.ResultPoint, int, int> sampleLineResultPointResultPointInt32 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("sampleLine", 36)]
            set
            {
                // The two points come before the int in both the delegate and the Type array.
                // Reordering either one breaks the match.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Detector, global::ZXing.ResultPoint, global::ZXing.ResultPoint, int, int>(), typeof(global::ZXing.Aztec.Internal.Detector), Instance, "sampleLine", typeof(int), new System.Type[]{typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(int) });
            }
        }

        /// <summary>Assign delegates to intercept any instance in AppDomain.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim for instance method<br /><code>AztecDetectorResult Detector.detect()</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDetector.AllInstances.detect =
            /// (@this) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Detector, AztecDetectorResult> detect 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detect", 20)]
                set
                {
                    // AllInstances delegates already take the Detector as their first parameter,
                    // so no Uncurrify is needed. The null instance detours the parameterless
                    // detect on every Detector.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, "detect", typeof(AztecDetectorResult), new System.Type[]{ });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>AztecDetectorResult Detector.detect(bool)</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDetector.AllInstances.detectBoolean =
            /// (@this, isMirror) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Detector, bool, AztecDetectorResult> detectBoolean 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detect", 20)]
                set
                {
                    // The typeof(bool) entry keeps this on detect(bool). The AllInstances detect
                    // shim for the parameterless overload is independent of it.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, "detect", typeof(AztecDetectorResult), new System.Type[]{typeof(bool) });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>bool Detector.extractParameters(ResultPoint[])</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDetector.AllInstances.extractParametersResultPointArray =
            /// (@this, bullseyeCorners) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Detector, global::ZXing.ResultPoint[], bool> extractParametersResultPointArray 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("extractParameters", 36)]
                set
                {
                    // The instance argument is null, so every Detector is affected. The delegate's
                    // first parameter receives the object the call was made on.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, "extractParameters", typeof(bool), new System.Type[]{typeof(global::ZXing.ResultPoint).MakeArrayType() });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>int Detector.getDimension()</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDetector.AllInstances.getDimension =
            /// (@this) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Detector, int> getDimension 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getDimension", 36)]
                set
                {
                    // There is an empty parameter list, so the name and the int return type alone
                    // select the target.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, "getDimension", typeof(int), new System.Type[]{ });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>ResultPoint[] Detector.getMatrixCornerPoints(ResultPoint[])</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDetector.AllInstances.getMatrixCornerPointsResultPointArray =
            /// (@this, bullseyeCorners) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Detector, global::ZXing.ResultPoint[], global::ZXing.ResultPoint[]> getMatrixCornerPointsResultPointArray 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getMatrixCornerPoints", 36)]
                set
                {
                    // ResultPoint arrays are used for both input and output, matching the
                    // per-object shim of the same name.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, "getMatrixCornerPoints", typeof(global::ZXing.ResultPoint).MakeArrayType(), new System.Type[]{typeof(global::ZXing.ResultPoint).MakeArrayType() });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>bool Detector.isValid(int, int)</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDetector.AllInstances.isValidInt32Int32 =
            /// (@this, x, y) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Detector, int, int, bool> isValidInt32Int32 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("isValid", 36)]
                set
                {
                    // The two int entries select the coordinate overload of isValid for all
                    // instances.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, "isValid", typeof(bool), new System.Type[]{typeof(int), typeof(int) });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>bool Detector.isValid(ResultPoint)</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDetector.AllInstances.isValidResultPoint =
            /// (@this, point) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Detector, global::ZXing.ResultPoint, bool> isValidResultPoint 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("isValid", 36)]
                set
                {
                    // The ResultPoint entry selects the point overload, and the coordinate
                    // overload is unaffected by this delegate.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, "isValid", typeof(bool), new System.Type[]{typeof(global::ZXing.ResultPoint) });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>BitMatrix Detector.sampleGrid(BitMatrix, ResultPoint, ResultPoint, ResultPoint, ResultPoint)</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDetector.AllInstances.sampleGridBitMatrixResultPointResultPointResultPointResultPoint =
            /// (@this, image, topLeft, topRight, bottomRight, bottomLeft) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Detector, global::ZXing.Common.BitMatrix, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.ResultPoint, global::ZXing.Common.BitMatrix> sampleGridBitMatrixResultPointResultPointResultPointResultPoint 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("sampleGrid", 36)]
                set
                {
                    // The Type array lists the five parameters after the receiver. The receiver
                    // itself has no entry, because the null instance covers every Detector.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, "sampleGrid", typeof(global::ZXing.Common.BitMatrix), new System.Type[]{typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint) });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>int Detector.sampleLine(ResultPoint, ResultPoint, int)</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDetector.AllInstances.sampleLineResultPointResultPointInt32 =
            /// (@this, p1, p2, size) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Detector, global::ZXing.ResultPoint, global::ZXing.ResultPoint, int, int> sampleLineResultPointResultPointInt32 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("sampleLine", 36)]
                set
                {
                    // The parameter order is the same as for the per-object sampleLine shim: two
                    // points, then the int.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Detector), null, "sampleLine", typeof(int), new System.Type[]{typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint), typeof(int) });
                }
            }
        }
    }
}
