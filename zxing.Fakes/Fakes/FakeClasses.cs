/*
 * Provides Microsoft Fakes shim types for the ZXing Result and ResultPoint classes, so tests can
 * replace their constructors, property accessors and methods with delegates. Each write-only
 * property passes its delegate to ShimRuntime along with the target type, the member name and the
 * full signature, and that name plus signature is what selects the member to detour. Members on a
 * ShimResult or ShimResultPoint object bind the delegate to the wrapped instance only. Static
 * members, including those on the nested AllInstances classes, register with a null instance and
 * so reach every object of the type. These detours only take effect inside a ShimsContext, which
 * the test must open before assigning any of these properties.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing;

namespace ZXing.Fakes
{
    /// <summary>
    /// Ties ShimResult to Result; this attribute, together with the ShimMethodAttribute on each
    /// setter, links the members here to the Result members they replace.
    /// </summary>
    [ShimClassAttribute(typeof(Result))]
    [DebuggerDisplay("Shim de Result")]
    [DebuggerNonUserCode]
    public class ShimResult : ShimBase<Result>
    {
        /// <summary>
        /// Leaves the wrapped object to ShimBase; every per-instance property below registers
        /// against base.Instance, whatever that base constructor set it to.
        /// </summary>
        public ShimResult()
        {
        }

        /// <summary>
        /// Wraps an existing Result, so each per-instance delegate assigned afterwards detours
        /// calls on this object only. For example, with TextGet = () =&gt; "x", instance.Text
        /// returns "x" while every other Result keeps its own text.
        /// </summary>
        public ShimResult(Result instance) : base(instance)
        {
        }

        /// <summary>
        /// Replaces the BarcodeFormat getter of the wrapped Result. Uncurrify turns the
        /// parameterless delegate into one that also takes the Result, which is the shape
        /// ShimRuntime registers, and base.Instance limits the detour to that one object. The
        /// trailing typeof arguments give the return type first and then any parameter types, and
        /// they must match Result's real signature for the member to be found.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeFormat> BarcodeFormatGet
        {
            // The second ShimMethodAttribute argument always pairs with the registration call
            // below it in this file: 20 with SetShimPublicInstance, 36 with
            // SetShimNonPublicInstance, 24 with SetShimPublicStatic and 40 with
            // SetShimNonPublicStatic.
            [ShimMethodAttribute("get_BarcodeFormat", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, ZXing.BarcodeFormat>(value), typeof (Result), base.Instance, "get_BarcodeFormat", typeof (ZXing.BarcodeFormat));
            }
        }

        /// <summary>
        /// Registered through SetShimNonPublicInstance, so Result's BarcodeFormat setter is matched
        /// as a non-public member. The test still decides what happens when Result's own code
        /// assigns the format. For a setter the list is void first, then the value type.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeFormat> BarcodeFormatSetBarcodeFormat
        {
            [ShimMethodAttribute("set_BarcodeFormat", 36)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, ZXing.BarcodeFormat>(value), typeof (Result), base.Instance, "set_BarcodeFormat", typeof (void), typeof (ZXing.BarcodeFormat));
            }
        }

        /// <summary>
        /// Both helpers only assign Behavior, so the last one called sets what applies to Result
        /// members that have no explicit detour.
        /// </summary>
        public static void BehaveAsCurrent() { Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy; }
        public static void BehaveAsNotImplemented() { Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented; }

        /// <summary>
        /// Write-only and static: AttachToType applies the behavior to the Result type as a whole,
        /// not to the wrapped instance, so it is shared by all shims of Result.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior { set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (Result), value); } }

        /// <summary>
        /// Detours the four-argument Result constructor for every new Result. The delegate's first
        /// parameter receives the object under construction, followed by the constructor arguments
        /// in order. The instance argument is null because no object exists to bind to yet.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, string, byte[], ResultPoint[], BarcodeFormat> ConstructorStringByteArrayResultPointArrayBarcodeFormat
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, ".ctor", typeof (void), typeof (string), typeof (byte[]), typeof (ResultPoint[]), typeof (ZXing.BarcodeFormat));
            }
        }

        /// <summary>
        /// Same as the previous property but for the overload that adds a long. The extra typeof
        /// (long) is all that separates these two ".ctor" registrations, since they share a name.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, string, byte[], ResultPoint[], BarcodeFormat, long> ConstructorStringByteArrayResultPointArrayBarcodeFormatInt64
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, ".ctor", typeof (void), typeof (string), typeof (byte[]), typeof (ResultPoint[]), typeof (ZXing.BarcodeFormat), typeof (long));
            }
        }

        /// <summary>
        /// Detours RawBytes reads on the wrapped Result; whatever array the delegate returns, null
        /// included, is what readers of RawBytes on this object get.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]> RawBytesGet
        {
            [ShimMethodAttribute("get_RawBytes", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.Byte[]>(value), typeof (Result), base.Instance, "get_RawBytes", typeof (System.Byte[]));
            }
        }

        /// <summary>
        /// Matched as non-public like the other setters: void first, then byte[].
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<byte[]> RawBytesSetByteArray
        {
            [ShimMethodAttribute("set_RawBytes", 36)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.Byte[]>(value), typeof (Result), base.Instance, "set_RawBytes", typeof (void), typeof (System.Byte[]));
            }
        }

        /// <summary>
        /// The signature spells out IDictionary&lt;ResultMetadataType, object&gt; exactly; any
        /// other dictionary type would not match Result's getter.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<IDictionary<ResultMetadataType, object>> ResultMetadataGet
        {
            [ShimMethodAttribute("get_ResultMetadata", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.Collections.Generic.IDictionary<ZXing.ResultMetadataType, System.Object>>(value), typeof (Result), base.Instance, "get_ResultMetadata", typeof (System.Collections.Generic.IDictionary<ZXing.ResultMetadataType, System.Object>));
            }
        }

        /// <summary>
        /// Detours the non-public metadata setter on the wrapped instance only.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<IDictionary<ResultMetadataType, object>> ResultMetadataSetIDictionaryOfResultMetadataTypeObject
        {
            [ShimMethodAttribute("set_ResultMetadata", 36)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.Collections.Generic.IDictionary<ZXing.ResultMetadataType, System.Object>>(value), typeof (Result), base.Instance, "set_ResultMetadata", typeof (void), typeof (System.Collections.Generic.IDictionary<ZXing.ResultMetadataType, System.Object>));
            }
        }

        /// <summary>
        /// The delegate's array reaches readers of ResultPoints on this instance only.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ResultPoint[]> ResultPointsGet
        {
            [ShimMethodAttribute("get_ResultPoints", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, ZXing.ResultPoint[]>(value), typeof (Result), base.Instance, "get_ResultPoints", typeof (ZXing.ResultPoint[]));
            }
        }

        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ResultPoint[]> ResultPointsSetResultPointArray
        {
            [ShimMethodAttribute("set_ResultPoints", 36)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, ZXing.ResultPoint[]>(value), typeof (Result), base.Instance, "set_ResultPoints", typeof (void), typeof (ZXing.ResultPoint[]));
            }
        }

        /// <summary>
        /// For example, TextGet = () =&gt; "123" makes the wrapped Result report "123" whatever
        /// text it was built with.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> TextGet
        {
            [ShimMethodAttribute("get_Text", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.String>(value), typeof (Result), base.Instance, "get_Text", typeof (System.String));
            }
        }

        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> TextSetString
        {
            [ShimMethodAttribute("set_Text", 36)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.String>(value), typeof (Result), base.Instance, "set_Text", typeof (void), typeof (System.String));
            }
        }

        /// <summary>
        /// Timestamp is a long, so both the delegate and the signature use Int64.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<long> TimestampGet
        {
            [ShimMethodAttribute("get_Timestamp", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.Int64>(value), typeof (Result), base.Instance, "get_Timestamp", typeof (System.Int64));
            }
        }

        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<long> TimestampSetInt64
        {
            [ShimMethodAttribute("set_Timestamp", 36)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.Int64>(value), typeof (Result), base.Instance, "set_Timestamp", typeof (void), typeof (System.Int64));
            }
        }

        /// <summary>
        /// Detours Result.ToString for the wrapped object; the delegate's string is returned
        /// wherever that object's ToString runs.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
        {
            [ShimMethodAttribute("ToString", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.String>(value), typeof (Result), base.Instance, "ToString", typeof (System.String));
            }
        }

        /// <summary>
        /// A detour replaces the whole addResultPoints body for this instance, so nothing the real
        /// method would do happens unless the delegate does it.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ResultPoint[]> addResultPointsResultPointArray
        {
            [ShimMethodAttribute("addResultPoints", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, ZXing.ResultPoint[]>(value), typeof (Result), base.Instance, "addResultPoints", typeof (void), typeof (ZXing.ResultPoint[]));
            }
        }

        /// <summary>
        /// The delegate receives the dictionary argument in place of the real putAllMetadata body,
        /// for this instance only.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<IDictionary<ResultMetadataType, object>> putAllMetadataIDictionaryOfResultMetadataTypeObject
        {
            [ShimMethodAttribute("putAllMetadata", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, System.Collections.Generic.IDictionary<ZXing.ResultMetadataType, System.Object>>(value), typeof (Result), base.Instance, "putAllMetadata", typeof (void), typeof (System.Collections.Generic.IDictionary<ZXing.ResultMetadataType, System.Object>));
            }
        }

        /// <summary>
        /// Two parameters, so the three-type-argument Uncurrify overload is used:
        /// Action&lt;ResultMetadataType, object&gt; becomes Action&lt;Result, ResultMetadataType,
        /// object&gt;.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ResultMetadataType, object> putMetadataResultMetadataTypeObject
        {
            [ShimMethodAttribute("putMetadata", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<Result, ZXing.ResultMetadataType, System.Object>(value), typeof (Result), base.Instance, "putMetadata", typeof (void), typeof (ZXing.ResultMetadataType), typeof (System.Object));
            }
        }

        /// <summary>
        /// Type-wide counterparts of the members above. Each delegate takes the Result being called
        /// as its first parameter and is registered with a null instance, so it applies to every
        /// Result, including ones the test never holds.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// For example, AllInstances.BarcodeFormatGet = r =&gt; BarcodeFormat.QR_CODE makes
            /// every Result report that format.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<Result, BarcodeFormat> BarcodeFormatGet
            {
                [ShimMethodAttribute("get_BarcodeFormat", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "get_BarcodeFormat", typeof (ZXing.BarcodeFormat));
                }
            }

            /// <summary>
            /// No Uncurrify call is needed here, since the delegate already takes the Result.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, BarcodeFormat> BarcodeFormatSetBarcodeFormat
            {
                [ShimMethodAttribute("set_BarcodeFormat", 36)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof (Result), null, "set_BarcodeFormat", typeof (void), typeof (ZXing.BarcodeFormat));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<Result, byte[]> RawBytesGet
            {
                [ShimMethodAttribute("get_RawBytes", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "get_RawBytes", typeof (System.Byte[]));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, byte[]> RawBytesSetByteArray
            {
                [ShimMethodAttribute("set_RawBytes", 36)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof (Result), null, "set_RawBytes", typeof (void), typeof (System.Byte[]));
                }
            }

            /// <summary>
            /// The delegate gets the Result, so it can still hand out a different dictionary per
            /// object.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<Result, IDictionary<ResultMetadataType, object>> ResultMetadataGet
            {
                [ShimMethodAttribute("get_ResultMetadata", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "get_ResultMetadata", typeof (System.Collections.Generic.IDictionary<ZXing.ResultMetadataType, System.Object>));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, IDictionary<ResultMetadataType, object>> ResultMetadataSetIDictionaryOfResultMetadataTypeObject
            {
                [ShimMethodAttribute("set_ResultMetadata", 36)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof (Result), null, "set_ResultMetadata", typeof (void), typeof (System.Collections.Generic.IDictionary<ZXing.ResultMetadataType, System.Object>));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<Result, ResultPoint[]> ResultPointsGet
            {
                [ShimMethodAttribute("get_ResultPoints", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "get_ResultPoints", typeof (ZXing.ResultPoint[]));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, ResultPoint[]> ResultPointsSetResultPointArray
            {
                [ShimMethodAttribute("set_ResultPoints", 36)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof (Result), null, "set_ResultPoints", typeof (void), typeof (ZXing.ResultPoint[]));
                }
            }

            /// <summary>
            /// One delegate covers every Result, but it can vary its answer by the instance it
            /// receives.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<Result, string> TextGet
            {
                [ShimMethodAttribute("get_Text", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "get_Text", typeof (System.String));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, string> TextSetString
            {
                [ShimMethodAttribute("set_Text", 36)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof (Result), null, "set_Text", typeof (void), typeof (System.String));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<Result, long> TimestampGet
            {
                [ShimMethodAttribute("get_Timestamp", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "get_Timestamp", typeof (System.Int64));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, long> TimestampSetInt64
            {
                [ShimMethodAttribute("set_Timestamp", 36)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof (Result), null, "set_Timestamp", typeof (void), typeof (System.Int64));
                }
            }

            /// <summary>
            /// Named ToString01 so this static property does not share a name with the ToString
            /// method that every class inherits from object.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<Result, string> ToString01
            {
                [ShimMethodAttribute("ToString", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "ToString", typeof (System.String));
                }
            }

            /// <summary>
            /// Replaces addResultPoints on every Result; the delegate gets the target Result and
            /// the array passed in.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, ResultPoint[]> addResultPointsResultPointArray
            {
                [ShimMethodAttribute("addResultPoints", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "addResultPoints", typeof (void), typeof (ZXing.ResultPoint[]));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, IDictionary<ResultMetadataType, object>> putAllMetadataIDictionaryOfResultMetadataTypeObject
            {
                [ShimMethodAttribute("putAllMetadata", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "putAllMetadata", typeof (void), typeof (System.Collections.Generic.IDictionary<ZXing.ResultMetadataType, System.Object>));
                }
            }

            /// <summary>
            /// Registered without Uncurrify, because the delegate already takes the Result followed
            /// by the key and value.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result, ResultMetadataType, object> putMetadataResultMetadataTypeObject
            {
                [ShimMethodAttribute("putMetadata", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (Result), null, "putMetadata", typeof (void), typeof (ZXing.ResultMetadataType), typeof (System.Object));
                }
            }
        }
    }

    /// <summary>
    /// Shim type for ResultPoint, laid out like ShimResult but with getters only for X and Y, plus
    /// detours for ResultPoint's static helpers.
    /// </summary>
    [ShimClassAttribute(typeof(ResultPoint))]
    [DebuggerDisplay("Shim de ResultPoint")]
    [DebuggerNonUserCode]
    public class ShimResultPoint : ShimBase<ResultPoint>
    {
        public ShimResultPoint()
        {
        }

        /// <summary>
        /// Wraps an existing point; the per-instance detours below affect only this object.
        /// </summary>
        public ShimResultPoint(ResultPoint instance) : base(instance)
        {
        }

        /// <summary>
        /// As with ShimResult, whichever helper runs last sets the type-wide behavior for
        /// ResultPoint.
        /// </summary>
        public static void BehaveAsCurrent() { Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy; }
        public static void BehaveAsNotImplemented() { Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented; }

        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior { set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (ResultPoint), value); } }

        /// <summary>
        /// Detours the parameterless ResultPoint constructor; its signature list holds only void,
        /// which is what separates it from the (float, float) overload.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ResultPoint> Constructor
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (ResultPoint), null, ".ctor", typeof (void));
            }
        }

        /// <summary>
        /// The delegate receives the point under construction and both float arguments in order;
        /// Single is the runtime name of float in the signature.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ResultPoint, float, float> ConstructorSingleSingle
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (ResultPoint), null, ".ctor", typeof (void), typeof (Single), typeof (Single));
            }
        }

        /// <summary>
        /// The delegate receives the other object, and its bool is what Equals returns for this
        /// point.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object, bool> EqualsObject
        {
            [ShimMethodAttribute("Equals", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ResultPoint, System.Object, System.Boolean>(value), typeof (ResultPoint), base.Instance, "Equals", typeof (Boolean), typeof (System.Object));
            }
        }

        /// <summary>
        /// If Equals is also detoured, keeping the two consistent is up to the test, since
        /// hash-based collections expect equal points to hash alike.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> GetHashCode
        {
            [ShimMethodAttribute("GetHashCode", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ResultPoint, Int32>(value), typeof (ResultPoint), base.Instance, "GetHashCode", typeof (Int32));
            }
        }

        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
        {
            [ShimMethodAttribute("ToString", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ResultPoint, System.String>(value), typeof (ResultPoint), base.Instance, "ToString", typeof (System.String));
            }
        }

        /// <summary>
        /// For example, XGet = () =&gt; 5f makes this point report X as 5 to any code that reads it
        /// through the getter.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float> XGet
        {
            [ShimMethodAttribute("get_X", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ResultPoint, System.Single>(value), typeof (ResultPoint), base.Instance, "get_X", typeof (System.Single));
            }
        }

        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float> YGet
        {
            [ShimMethodAttribute("get_Y", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ResultPoint, System.Single>(value), typeof (ResultPoint), base.Instance, "get_Y", typeof (System.Single));
            }
        }

        /// <summary>
        /// crossProductZ is non-public and static, so it is registered with SetShimNonPublicStatic
        /// and no instance argument. The list begins with the Single return type, followed by the
        /// three point parameters.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ResultPoint, ResultPoint, ResultPoint, float> crossProductZResultPointResultPointResultPoint
        {
            [ShimMethodAttribute("crossProductZ", 40)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof (ResultPoint), "crossProductZ", typeof (Single), typeof (ZXing.ResultPoint), typeof (ZXing.ResultPoint), typeof (ZXing.ResultPoint));
            }
        }

        /// <summary>
        /// For example, distanceResultPointResultPoint = (a, b) =&gt; 0f makes every distance call
        /// return zero whatever the coordinates.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ResultPoint, ResultPoint, float> distanceResultPointResultPoint
        {
            [ShimMethodAttribute("distance", 24)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof (ResultPoint), "distance", typeof (Single), typeof (ZXing.ResultPoint), typeof (ZXing.ResultPoint));
            }
        }

        /// <summary>
        /// The replacement gets the caller's array object and returns void, so any reordering must
        /// happen in place for the caller to see it.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ResultPoint[]> orderBestPatternsResultPointArray
        {
            [ShimMethodAttribute("orderBestPatterns", 24)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof (ResultPoint), "orderBestPatterns", typeof (void), typeof (ZXing.ResultPoint[]));
            }
        }

        /// <summary>
        /// Type-wide detours for ResultPoint instance members; each delegate takes the point as its
        /// first argument, so one delegate can compute per-point values.
        /// </summary>
        public static class AllInstances
        {            
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ResultPoint, object, bool> EqualsObject
            {
                [ShimMethodAttribute("Equals", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (ResultPoint), null, "Equals", typeof (Boolean), typeof (System.Object));
                }
            }

            /// <summary>
            /// Named GetHashCode01 for the same reason as ToString01: to avoid sharing a name with
            /// a method inherited from object.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ResultPoint, Int32> GetHashCode01
            {
                [ShimMethodAttribute("GetHashCode", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (ResultPoint), null, "GetHashCode", typeof (Int32));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ResultPoint, string> ToString01
            {
                [ShimMethodAttribute("ToString", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (ResultPoint), null, "ToString", typeof (System.String));
                }
            }

            /// <summary>
            /// Inside this delegate, reading p.X calls the detour again, so computing X from X
            /// recurses; reading Y is fine while Y is not also detoured that way.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ResultPoint, float> XGet
            {
                [ShimMethodAttribute("get_X", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (ResultPoint), null, "get_X", typeof (System.Single));
                }
            }

            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ResultPoint, float> YGet
            {
                [ShimMethodAttribute("get_Y", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof (ResultPoint), null, "get_Y", typeof (System.Single));
                }
            }
        }
    }

}
