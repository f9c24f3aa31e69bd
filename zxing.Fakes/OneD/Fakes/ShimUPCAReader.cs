/*
 * Lets tests running inside a Microsoft Fakes ShimsContext replace members of UPCAReader with
 * delegates of their own. A ShimUPCAReader wraps one reader instance, and its instance properties
 * pass that instance to ShimRuntime so only calls on that object are detoured. Its static
 * properties and the nested AllInstances class register without an instance and affect every
 * UPCAReader. Each setter names the target member by string, with its return type and parameter
 * type array, and the runtime uses these to pick the exact overload. The Behavior setter decides
 * what happens to members left without a delegate.
 */
#pragma warning disable 1591

namespace ZXing.OneD.Fakes
{
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    
    
    /// <summary>Shim Class for ZXing.OneD.UPCAReader</summary>
    [ShimClassAttribute(typeof(global::ZXing.OneD.UPCAReader))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de UPCAReader")]
    public class ShimUPCAReader : ShimBase<global::ZXing.OneD.UPCAReader>
    {
        
        /// <summary>Initialize a new instance of the shim type.</summary>
        public ShimUPCAReader()
        {
        }
        
        /// <summary>Initializes a new instance of the <see cref="ZXing.OneD.Fakes.ShimUPCAReader" /> shim class.</summary>
        public ShimUPCAReader(global::ZXing.OneD.UPCAReader instance) : 
                base(instance)
        {
        }
        
        /// <summary>Sets the shim behavior to NotImplemented</summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented attached, a UPCAReader member that has no delegate of its own
            // throws when it is called instead of running the real code, so any call a test did
            // not plan for shows up as a failure.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior to Current</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy lets members without a delegate fall through to the real UPCAReader
            // code, so a test can detour one step such as decodeMiddle and still run the rest of
            // the decoding path.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        ///Sets a shims behavior.
        ///</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only: the value goes straight to ShimBehaviors.AttachToType for the UPCAReader
            // type as a whole, not for the instance a shim object wraps, which is why the two
            // BehaveAs helpers above can be static.
            set
            {
                ShimBehaviors.AttachToType(typeof(UPCAReader),value);
            }
        }
        
        /// <summary>
        ///Binds a shim.
        ///</summary>
        public ShimUPCAReader Bind(global::ZXing.Reader target)
        {
            // A null target is rejected with ArgumentNullException before ShimRuntime is reached,
            // so a failed call registers nothing.
            if (target == null)
            {
                throw new global::System.ArgumentNullException("target");
            }
            // Routes the wrapped UPCAReader's ZXing.Reader interface members to target, so one
            // object implementing Reader can stand in for all of them at once instead of setting
            // each delegate separately.
            ShimRuntime.Bind<global::ZXing.OneD.UPCAReader, ShimUPCAReader, global::ZXing.Reader>(this, target);
            // Returning the shim itself lets Bind be chained with further delegate assignments on
            // the same object.
            return this;
        }
        
        /// <summary>Sets the instance constructor to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.UPCAReader> Constructor
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The empty Type array selects the parameterless constructor, and the null
                // instance makes the replacement apply to every UPCAReader constructed while it is
                // set; the delegate receives the new object and runs in place of the real
                // constructor body.
                ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCAReader), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Sets the instance method decode([ZXing.BinaryBitmap], [System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>]) to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
        {
            [ShimMethodAttribute("decode", 20)]
            set
            {
                // Uncurrify turns a delegate that leaves out the receiver into one that takes the
                // UPCAReader as its first argument, the form ShimRuntime stores; passing
                // base.Instance limits the detour to the reader this shim wraps, so other readers
                // keep their own decode.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCAReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result>(), typeof(global::ZXing.OneD.UPCAReader), base.Instance, "decode", typeof(global::ZXing.Result), new Type[] {
                            typeof(global::ZXing.BinaryBitmap),
                            typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
            }
        }
        
        /// <summary>Sets the instance method decodeMiddle([ZXing.Common.BitArray], System.Int32[], [System.Text.StringBuilder]) to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, System.Int32[], global::System.Text.StringBuilder, System.Int32> decodeMiddleBitArrayInt32ArrayStringBuilder
        {
            [ShimMethodAttribute("decodeMiddle", 36)]
            set
            {
                // decodeMiddle is not public, so it is registered through
                // SetShimNonPublicInstance; the Int32 return type and the BitArray, Int32[] and
                // StringBuilder parameter types are what identify it, and the delegate must return
                // the int the real method would.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCAReader, global::ZXing.Common.BitArray, System.Int32[], global::System.Text.StringBuilder, System.Int32>(), typeof(global::ZXing.OneD.UPCAReader), base.Instance, "decodeMiddle", typeof(System.Int32), new Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(System.Int32[]),
                            typeof(global::System.Text.StringBuilder)});
            }
        }
        
        /// <summary>Sets the instance method decodeRow(System.Int32, [ZXing.Common.BitArray], [System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>]) to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
        {
            [ShimMethodAttribute("decodeRow", 20)]
            set
            {
                // The name decodeRow fits two overloads; this registration picks the one whose
                // parameters are Int32, BitArray and the hint dictionary, three types in that
                // order.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCAReader, System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result>(), typeof(global::ZXing.OneD.UPCAReader), base.Instance, "decodeRow", typeof(global::ZXing.Result), new Type[] {
                            typeof(System.Int32),
                            typeof(global::ZXing.Common.BitArray),
                            typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
            }
        }
        
        /// <summary>Sets the instance method decodeRow(System.Int32, [ZXing.Common.BitArray], System.Int32[], [System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>]) to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32, global::ZXing.Common.BitArray, System.Int32[], global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeRowInt32BitArrayInt32ArrayIDictionaryOfDecodeHintTypeObject
        {
            [ShimMethodAttribute("decodeRow", 20)]
            set
            {
                // Same name as the previous registration; the extra Int32[] in the type list is
                // what keeps this four-parameter overload apart from the three-parameter one, so
                // each needs its own delegate.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCAReader, System.Int32, global::ZXing.Common.BitArray, System.Int32[], global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result>(), typeof(global::ZXing.OneD.UPCAReader), base.Instance, "decodeRow", typeof(global::ZXing.Result), new Type[] {
                            typeof(System.Int32),
                            typeof(global::ZXing.Common.BitArray),
                            typeof(System.Int32[]),
                            typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
            }
        }
        
        /// <summary>Sets the instance method get_BarcodeFormat() to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BarcodeFormat> BarcodeFormatGet
        {
            [ShimMethodAttribute("get_BarcodeFormat", 36)]
            set
            {
                // BarcodeFormat is a property, so its non-public getter is detoured under the
                // accessor name get_BarcodeFormat with an empty parameter list; the delegate takes
                // nothing and returns the format this one reader reports.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCAReader, global::ZXing.BarcodeFormat>(), typeof(global::ZXing.OneD.UPCAReader), base.Instance, "get_BarcodeFormat", typeof(global::ZXing.BarcodeFormat), new Type[0]);
            }
        }
        
        /// <summary>Sets the static static method maybeReturnResult([ZXing.Result]) to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Result, global::ZXing.Result> maybeReturnResultResult
        {
            [ShimMethodAttribute("maybeReturnResult", 40)]
            set
            {
                // A static method has no receiver, so neither an instance nor Uncurrify is
                // involved: the delegate's Result-to-Result shape already matches
                // maybeReturnResult, and the replacement serves every caller.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCAReader), "maybeReturnResult", typeof(global::ZXing.Result), new Type[] {
                            typeof(global::ZXing.Result)});
            }
        }
        /// <summary>Shim type for ZXing.OneD.UPCAReader</summary>
        [DebuggerNonUserCode()]
        [DebuggerDisplay("Shim de UPCAReader")]
        public static class AllInstances
        {
            
            /// <summary>Sets the instance method decode([ZXing.BinaryBitmap], [System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>]) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCAReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
            {
                [ShimMethodAttribute("decode", 20)]
                set
                {
                    // Unlike the per-instance property of the same name, this delegate takes the
                    // UPCAReader as its first parameter and is registered with a null instance, so
                    // decode is replaced on every UPCAReader, including readers created after it
                    // is set.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCAReader), null, "decode", typeof(global::ZXing.Result), new Type[] {
                                typeof(global::ZXing.BinaryBitmap),
                                typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
                }
            }
            
            /// <summary>Sets the instance method decodeMiddle([ZXing.Common.BitArray], System.Int32[], [System.Text.StringBuilder]) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCAReader, global::ZXing.Common.BitArray, System.Int32[], global::System.Text.StringBuilder, System.Int32> decodeMiddleBitArrayInt32ArrayStringBuilder
            {
                [ShimMethodAttribute("decodeMiddle", 36)]
                set
                {
                    // No Uncurrify is needed, since the delegate already lists the receiver first;
                    // a test can inspect that argument to treat particular readers differently
                    // while still covering them all.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCAReader), null, "decodeMiddle", typeof(System.Int32), new Type[] {
                                typeof(global::ZXing.Common.BitArray),
                                typeof(System.Int32[]),
                                typeof(global::System.Text.StringBuilder)});
                }
            }
            
            /// <summary>Sets the instance method decodeRow(System.Int32, [ZXing.Common.BitArray], [System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>]) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCAReader, System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
            {
                [ShimMethodAttribute("decodeRow", 20)]
                set
                {
                    // Detours the three-parameter decodeRow for all readers; the type array is
                    // what separates it from the overload that takes an extra Int32[].
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCAReader), null, "decodeRow", typeof(global::ZXing.Result), new Type[] {
                                typeof(System.Int32),
                                typeof(global::ZXing.Common.BitArray),
                                typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
                }
            }
            
            /// <summary>Sets the instance method decodeRow(System.Int32, [ZXing.Common.BitArray], System.Int32[], [System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>]) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCAReader, System.Int32, global::ZXing.Common.BitArray, System.Int32[], global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeRowInt32BitArrayInt32ArrayIDictionaryOfDecodeHintTypeObject
            {
                [ShimMethodAttribute("decodeRow", 20)]
                set
                {
                    // Detours the four-parameter decodeRow for all readers; setting it leaves the
                    // three-parameter overload's registration untouched.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCAReader), null, "decodeRow", typeof(global::ZXing.Result), new Type[] {
                                typeof(System.Int32),
                                typeof(global::ZXing.Common.BitArray),
                                typeof(System.Int32[]),
                                typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
                }
            }
            
            /// <summary>Sets the instance method get_BarcodeFormat() to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCAReader, global::ZXing.BarcodeFormat> BarcodeFormatGet
            {
                [ShimMethodAttribute("get_BarcodeFormat", 36)]
                set
                {
                    // Replaces the non-public BarcodeFormat getter on every UPCAReader; the
                    // delegate receives only the reader and returns the format to report.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCAReader), null, "get_BarcodeFormat", typeof(global::ZXing.BarcodeFormat), new Type[0]);
                }
            }
        }
    }
}
