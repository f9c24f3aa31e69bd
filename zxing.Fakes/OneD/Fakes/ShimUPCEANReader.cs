/*
 * Lets tests inside a Microsoft Fakes ShimsContext replace members of UPCEANReader, including its
 * non-public helpers, with delegates. A ShimUPCEANReader is built around an existing reader, and
 * its instance properties detour only that object, through Uncurrify and base.Instance. The static
 * properties cover the constructor, the static constructor and the static helpers, with no
 * instance, so they affect every caller. AllInstances covers the instance methods for every reader
 * at once. Overloads such as decodeRow and findGuardPattern share a name and are separated only by
 * the parameter type arrays handed to ShimRuntime.
 */
#pragma warning disable 1591

namespace ZXing.OneD.Fakes
{
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    
    
    /// <summary>Shim Class for ZXing.OneD.UPCEANReader</summary>
    [ShimClassAttribute(typeof(global::ZXing.OneD.UPCEANReader))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de UPCEANReader")]
    public class ShimUPCEANReader : ShimBase<global::ZXing.OneD.UPCEANReader>
    {
            
        /// <summary>Initializes a new instance of the <see cref="ZXing.OneD.Fakes.ShimUPCEANReader" /> shim class.</summary>
        public ShimUPCEANReader(global::ZXing.OneD.UPCEANReader instance) : 
                base(instance)
        {
        }

        /// <summary>Sets the shim behavior to NotImplemented</summary>
        public static void BehaveAsNotImplemented()
        {
            // UPCEANReader members left without a delegate then throw on call instead of running
            // real code.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior to Current</summary>
        public static void BehaveAsCurrent()
        {
            // Members without a delegate run the real UPCEANReader code, so a single helper such
            // as checkChecksum can be replaced while decoding proceeds normally.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        ///Sets a shims behavior.
        ///</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Attaches to the UPCEANReader type as a whole; the instance this shim wraps plays
                // no part.
                ShimBehaviors.AttachToType(typeof(UPCEANReader),value);
            }
        }
        
        /// <summary>
        ///Binds a shim.
        ///</summary>
        public ShimUPCEANReader Bind(global::ZXing.Reader target)
        {
            // A null target raises ArgumentNullException before the runtime is asked to bind
            // anything.
            if (target == null)
            {
                throw new global::System.ArgumentNullException("target");
            }
            // Redirects the wrapped reader's ZXing.Reader interface members to target in one call.
            ShimRuntime.Bind<global::ZXing.OneD.UPCEANReader, ShimUPCEANReader, global::ZXing.Reader>(this, target);
            // Returns the shim so further assignments can follow in the same expression.
            return this;
        }
        
        /// <summary>Sets the instance constructor to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.UPCEANReader> Constructor
        {
            [ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The parameterless constructor here is non-public, so it is registered with
                // SetShimNonPublicInstance; with a null instance the delegate runs for every
                // UPCEANReader constructed while it is set, receiving the new object in place of
                // the real constructor body.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCEANReader), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Sets the instance method checkChecksum([System.String]) to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, System.Boolean> checkChecksumString
        {
            [ShimMethodAttribute("checkChecksum", 36)]
            set
            {
                // Uncurrify puts the UPCEANReader first in the delegate, and base.Instance limits
                // the detour to this reader; the delegate gets the digit string and returns
                // whether it passes the checksum.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCEANReader, global::System.String, System.Boolean>(), typeof(global::ZXing.OneD.UPCEANReader), base.Instance, "checkChecksum", typeof(System.Boolean), new Type[] {
                            typeof(global::System.String)});
            }
        }
        
        /// <summary>Sets the instance method decodeEnd([ZXing.Common.BitArray], System.Int32) to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, System.Int32, System.Int32[]> decodeEndBitArrayInt32
        {
            [ShimMethodAttribute("decodeEnd", 36)]
            set
            {
                // decodeEnd takes a BitArray and an Int32 and returns an Int32[], and those types
                // alone identify it for the runtime.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCEANReader, global::ZXing.Common.BitArray, System.Int32, System.Int32[]>(), typeof(global::ZXing.OneD.UPCEANReader), base.Instance, "decodeEnd", typeof(System.Int32[]), new Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(System.Int32)});
            }
        }
        
        /// <summary>Sets the instance method decodeRow(System.Int32, [ZXing.Common.BitArray], [System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>]) to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
        {
            [ShimMethodAttribute("decodeRow", 20)]
            set
            {
                // Three-parameter decodeRow: Int32, BitArray and the hint dictionary, detoured for
                // this reader only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCEANReader, System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result>(), typeof(global::ZXing.OneD.UPCEANReader), base.Instance, "decodeRow", typeof(global::ZXing.Result), new Type[] {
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
                // The added Int32[] in the type list separates this four-parameter decodeRow from
                // the overload above, so each is set on its own.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCEANReader, System.Int32, global::ZXing.Common.BitArray, System.Int32[], global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result>(), typeof(global::ZXing.OneD.UPCEANReader), base.Instance, "decodeRow", typeof(global::ZXing.Result), new Type[] {
                            typeof(System.Int32),
                            typeof(global::ZXing.Common.BitArray),
                            typeof(System.Int32[]),
                            typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
            }
        }
        
        /// <summary>Sets the static static constructor to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [ShimMethodAttribute(".cctor", 40)]
            set
            {
                // The static constructor runs at most once, before the type is first used, so this
                // delegate only stands in for it if it is set before UPCEANReader is touched in
                // the test; it takes and returns nothing.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCEANReader), ".cctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Sets the static static method checkStandardUPCEANChecksum([System.String]) to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, System.Boolean> checkStandardUPCEANChecksumString
        {
            [ShimMethodAttribute("checkStandardUPCEANChecksum", 40)]
            set
            {
                // Static helper taking the digit string, so no instance is passed; the replacement
                // answers for every caller, including any checkChecksum that relies on it.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCEANReader), "checkStandardUPCEANChecksum", typeof(System.Boolean), new Type[] {
                            typeof(global::System.String)});
            }
        }
        
        /// <summary>Sets the static static method decodeDigit([ZXing.Common.BitArray], System.Int32[], System.Int32, System.Int32[][], out System.Int32) to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<global::ZXing.Common.BitArray, System.Int32[], System.Int32, System.Int32[][], System.Int32, System.Boolean> decodeDigitBitArrayInt32ArrayInt32Int32ArrayArrayInt32Out
        {
            [ShimMethodAttribute("decodeDigit", 40)]
            set
            {
                // decodeDigit has an out Int32 as its last parameter, so the type array lists
                // Int32 through MakeByRefType and the delegate is an OutFunc, which must assign
                // that out value before returning its Boolean.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCEANReader), "decodeDigit", typeof(System.Boolean), new Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(System.Int32[]),
                            typeof(System.Int32),
                            typeof(System.Int32[][]),
                            typeof(System.Int32).MakeByRefType()});
            }
        }
        
        /// <summary>Sets the static static method findGuardPattern([ZXing.Common.BitArray], System.Int32, [System.Boolean], System.Int32[]) to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, System.Int32, System.Boolean, System.Int32[], System.Int32[]> findGuardPatternBitArrayInt32BooleanInt32Array
        {
            [ShimMethodAttribute("findGuardPattern", 40)]
            set
            {
                // Four-parameter findGuardPattern: BitArray, Int32, Boolean and Int32[], returning
                // Int32[].
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCEANReader), "findGuardPattern", typeof(System.Int32[]), new Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(System.Int32),
                            typeof(System.Boolean),
                            typeof(System.Int32[])});
            }
        }
        
        /// <summary>Sets the static static method findGuardPattern([ZXing.Common.BitArray], System.Int32, [System.Boolean], System.Int32[], System.Int32[]) to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, System.Int32, System.Boolean, System.Int32[], System.Int32[], System.Int32[]> findGuardPatternBitArrayInt32BooleanInt32ArrayInt32Array
        {
            [ShimMethodAttribute("findGuardPattern", 40)]
            set
            {
                // The trailing second Int32[] is the only difference from the four-parameter
                // findGuardPattern; without it in the type array the two overloads could not be
                // told apart.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCEANReader), "findGuardPattern", typeof(System.Int32[]), new Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(System.Int32),
                            typeof(System.Boolean),
                            typeof(System.Int32[]),
                            typeof(System.Int32[])});
            }
        }
        
        /// <summary>Sets the static static method findStartGuardPattern([ZXing.Common.BitArray]) to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, System.Int32[]> findStartGuardPatternBitArray
        {
            [ShimMethodAttribute("findStartGuardPattern", 40)]
            set
            {
                // Takes only the BitArray and returns an Int32[]; as a static it is replaced for
                // every caller.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCEANReader), "findStartGuardPattern", typeof(System.Int32[]), new Type[] {
                            typeof(global::ZXing.Common.BitArray)});
            }
        }
        /// <summary>Shim type for ZXing.OneD.UPCEANReader</summary>
        [DebuggerNonUserCode()]
        [DebuggerDisplay("Shim de UPCEANReader")]
        public static class AllInstances
        {
            
            /// <summary>Sets the instance method checkChecksum([System.String]) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCEANReader, global::System.String, System.Boolean> checkChecksumString
            {
            [ShimMethodAttribute("checkChecksum", 36)]
            set
                {
                    // The delegate receives the reader first, and the null instance makes this
                    // checkChecksum replacement apply to every UPCEANReader.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCEANReader), null, "checkChecksum", typeof(System.Boolean), new Type[] {
                                typeof(global::System.String)});
                }
            }
            
            /// <summary>Sets the instance method decodeEnd([ZXing.Common.BitArray], System.Int32) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCEANReader, global::ZXing.Common.BitArray, System.Int32, System.Int32[]> decodeEndBitArrayInt32
            {
            [ShimMethodAttribute("decodeEnd", 36)]
            set
                {
                    // decodeEnd for all readers; the delegate gets the reader, the BitArray and
                    // the Int32, and returns the Int32[].
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCEANReader), null, "decodeEnd", typeof(System.Int32[]), new Type[] {
                                typeof(global::ZXing.Common.BitArray),
                                typeof(System.Int32)});
                }
            }
            
            /// <summary>Sets the instance method decodeRow(System.Int32, [ZXing.Common.BitArray], [System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>]) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCEANReader, System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
            {
            [ShimMethodAttribute("decodeRow", 20)]
            set
                {
                    // Three-parameter decodeRow for all readers, separated from the next overload
                    // by its type list.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCEANReader), null, "decodeRow", typeof(global::ZXing.Result), new Type[] {
                                typeof(System.Int32),
                                typeof(global::ZXing.Common.BitArray),
                                typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
                }
            }
            
            /// <summary>Sets the instance method decodeRow(System.Int32, [ZXing.Common.BitArray], System.Int32[], [System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>]) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCEANReader, System.Int32, global::ZXing.Common.BitArray, System.Int32[], global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeRowInt32BitArrayInt32ArrayIDictionaryOfDecodeHintTypeObject
            {
            [ShimMethodAttribute("decodeRow", 20)]
            set
                {
                    // Four-parameter decodeRow for all readers; its extra Int32[] keeps it
                    // distinct from the three-parameter registration.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCEANReader), null, "decodeRow", typeof(global::ZXing.Result), new Type[] {
                                typeof(System.Int32),
                                typeof(global::ZXing.Common.BitArray),
                                typeof(System.Int32[]),
                                typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
                }
            }
        }
    }
}
