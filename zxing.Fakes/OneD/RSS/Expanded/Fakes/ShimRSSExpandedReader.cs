/*
 * Replaces, while a shims context is active, the behavior of RSSExpandedReader members: its two
 * constructors, three static helpers and eight instance methods, ranging from decodeRow down to
 * checksum checks, finder-pattern parsing and row storage. Each per-instance property takes a
 * delegate without the reader, Uncurrify-s it, and registers it with ShimRuntime against the
 * wrapped Instance. AllInstances offers the same eight instance methods with the reader as an
 * explicit first argument and a null instance, so those detours cover every reader. Every
 * registration names the member together with its return and parameter types, so each one resolves
 * to exactly one method. Bind attaches the members of the Reader interface to this shim.
 */
using System;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;

namespace ZXing.OneD.RSS.Expanded.Fakes
{
    /// <summary>Shim type of ZXing.OneD.RSS.Expanded.RSSExpandedReader</summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de RSSExpandedReader")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader))]
    public class ShimRSSExpandedReader : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader>
    {
        /// <summary>Initializes a new instance of the <see cref="ShimRSSExpandedReader"/> class</summary>
        public ShimRSSExpandedReader()
        {
        }
        
        /// <summary>Initializes a new instance of the <see cref="ShimRSSExpandedReader"/> class</summary>
        public ShimRSSExpandedReader(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader instance) : 
                base(instance)
        {
        }
        
        /// <summary>Sets the shim behavior to have current behavior</summary>
        public static void BehaveAsCurrent()
        {
            // Attaches CurrentProxy to the RSSExpandedReader type as a whole through the Behavior
            // setter.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the shim behavior to not be implemented</summary>
        public static void BehaveAsNotImplemented()
        {
            // Attaches NotImplemented type-wide; it replaces whatever BehaveAsCurrent or a direct
            // Behavior assignment set before.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        /// <summary>
        /// Set-only and static: the behavior is keyed by type, so it is shared by all readers
        /// rather than held by this shim object.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), value);
            }
        }
        
        /// <summary>Binds the members of the interface to this shim.</summary>
        /// <returns>This shim</returns>
        /// <param name="target">Interface implemented by the shimmed type</param>
        public global::ZXing.OneD.RSS.Expanded.Fakes.ShimRSSExpandedReader Bind(global::ZXing.Reader target)
        {
            // Rejects a null target with ArgumentNullException before ShimRuntime is touched, so
            // nothing is bound on bad input.
            if (target == null) throw new global::System.ArgumentNullException("target");
            // The three type arguments name the shimmed class, this shim class and the Reader
            // interface whose members are bound from target onto this shim.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, global::ZXing.OneD.RSS.Expanded.Fakes.ShimRSSExpandedReader, global::ZXing.Reader>(this, target);
            // Returns the same shim so further setup calls can be chained.
            return this;
        }
        /// <summary>
        /// The delegate receives the newly created reader and runs in place of the public
        /// parameterless constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader> Constructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // A null instance applies the constructor detour to every reader created while the
                // context is active, not only to the wrapped one.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), null, ".ctor", typeof(void), global::System.Type.EmptyTypes);
            }
        }
        /// <summary>
        /// The delegate takes no arguments and no reader, because it stands in for the type's
        /// static initializer.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // Registered under the name .cctor through the non-public static path, with a void
                // return and no parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), ".cctor", typeof(void), global::System.Type.EmptyTypes);
            }
        }
        /// <summary>
        /// Per-instance shim for adjustOddEvenCounts: the delegate gets the int argument and
        /// returns the bool result, with the reader implied by the wrapped Instance.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, bool> adjustOddEvenCountsInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustOddEvenCounts", 36)]
            set
            {
                // Uncurrify puts the reader in front of the int argument, and the type array with
                // one int selects this overload by signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, int, bool>(), typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), this.Instance, "adjustOddEvenCounts", typeof(bool), new global::System.Type[] {
                            typeof(int)});
            }
        }
        /// <summary>
        /// Per-instance shim for the parameterless checkChecksum; the returned bool is what callers
        /// of checkChecksum see.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> checkChecksum
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("checkChecksum", 36)]
            set
            {
                // EmptyTypes matches the parameterless overload; the detour is limited to
                // this.Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, bool>(), typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), this.Instance, "checkChecksum", typeof(bool), global::System.Type.EmptyTypes);
            }
        }
        /// <summary>
        /// The delegate takes a BitArray, a FinderPattern and two bools, in that order, and returns
        /// the DataCharacter the reader would have produced.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, global::ZXing.OneD.RSS.FinderPattern, bool, bool, global::ZXing.OneD.RSS.DataCharacter> decodeDataCharacterBitArrayFinderPatternBooleanBoolean
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeDataCharacter", 36)]
            set
            {
                // The four entries of the type array must follow the delegate's parameter order; a
                // mismatch would name a signature that does not exist on the reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, global::ZXing.Common.BitArray, global::ZXing.OneD.RSS.FinderPattern, bool, bool, global::ZXing.OneD.RSS.DataCharacter>(), typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), this.Instance, "decodeDataCharacter", typeof(global::ZXing.OneD.RSS.DataCharacter), new global::System.Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(global::ZXing.OneD.RSS.FinderPattern),
                            typeof(bool),
                            typeof(bool)});
            }
        }
        /// <summary>
        /// Per-instance shim for decodeRow2pairs, taking an int and a BitArray and returning a
        /// bool.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, bool> decodeRow2pairsInt32BitArray
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow2pairs", 36)]
            set
            {
                // Uncurrify makes the reader the first argument, ahead of the int and the
                // BitArray.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, int, global::ZXing.Common.BitArray, bool>(), typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), this.Instance, "decodeRow2pairs", typeof(bool), new global::System.Type[] {
                            typeof(int),
                            typeof(global::ZXing.Common.BitArray)});
            }
        }
        /// <summary>
        /// Per-instance shim for the public decodeRow, which takes an int, a BitArray and a hint
        /// dictionary and returns a Result.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow", 20)]
            set
            {
                // decodeRow and reset are the two public methods among the per-instance shims, so
                // they are registered with SetShimPublicInstance; the other six use the non-public
                // variant.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(), typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), this.Instance, "decodeRow", typeof(global::ZXing.Result), new global::System.Type[] {
                            typeof(int),
                            typeof(global::ZXing.Common.BitArray),
                            typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
            }
        }
        /// <summary>
        /// Static helper shim: the delegate gets the BitArray and the int and returns an int, with
        /// no reader involved.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int, int> getNextSecondBarBitArrayInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getNextSecondBar", 40)]
            set
            {
                // Static setters pass the delegate straight through without Uncurrify or an
                // instance, since the target has no receiver.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), "getNextSecondBar", typeof(int), new global::System.Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(int)});
            }
        }
        /// <summary>
        /// Static shim for isNotA1left, taking a FinderPattern and two bools and returning a bool.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.FinderPattern, bool, bool, bool> isNotA1leftFinderPatternBooleanBoolean
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("isNotA1left", 40)]
            set
            {
                // Registered through the non-public static path, with the three parameter types
                // listed in the delegate's order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), "isNotA1left", typeof(bool), new global::System.Type[] {
                            typeof(global::ZXing.OneD.RSS.FinderPattern),
                            typeof(bool),
                            typeof(bool)});
            }
        }
        /// <summary>
        /// Per-instance shim for parseFoundFinderPattern, taking a BitArray, an int and a bool and
        /// returning a FinderPattern.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int, bool, global::ZXing.OneD.RSS.FinderPattern> parseFoundFinderPatternBitArrayInt32Boolean
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parseFoundFinderPattern", 36)]
            set
            {
                // The return type passed here is FinderPattern, which must agree with the
                // delegate's last type argument.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, global::ZXing.Common.BitArray, int, bool, global::ZXing.OneD.RSS.FinderPattern>(), typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), this.Instance, "parseFoundFinderPattern", typeof(global::ZXing.OneD.RSS.FinderPattern), new global::System.Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(int),
                            typeof(bool)});
            }
        }
        /// <summary>
        /// Per-instance shim for the public parameterless reset; an Action because reset returns
        /// nothing.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", 20)]
            set
            {
                // Uncurrify on a bare Action yields an Action that takes the reader, the form
                // ShimRuntime needs to bind it to this.Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader>(), typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), this.Instance, "reset", typeof(void), global::System.Type.EmptyTypes);
            }
        }
        /// <summary>
        /// Static shim for reverseCounters; the delegate receives the int array and returns
        /// nothing, so any change to the counters comes from the delegate itself.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int[]> reverseCountersInt32Array
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reverseCounters", 40)]
            set
            {
                // Static, so AllInstances has no counterpart; the same holds for getNextSecondBar
                // and isNotA1left.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), "reverseCounters", typeof(void), new global::System.Type[] {
                            typeof(int[])});
            }
        }
        /// <summary>
        /// Per-instance shim for storeRow, taking an int and a bool with a void return.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, bool> storeRowInt32Boolean
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("storeRow", 36)]
            set
            {
                // Registered non-public on this.Instance, so other readers keep running the real
                // storeRow.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, int, bool>(), typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), this.Instance, "storeRow", typeof(void), new global::System.Type[] {
                            typeof(int),
                            typeof(bool)});
            }
        }
        /// <summary>Defines shims for the members of all instances.</summary>
        public static class AllInstances
        {
            /// <summary>
            /// Type-wide counterpart of adjustOddEvenCountsInt32: the reader arrives as the first
            /// argument instead of being fixed by a wrapped Instance.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, int, bool> adjustOddEvenCountsInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustOddEvenCounts", 36)]
                set
                {
                    // A null instance and no Uncurrify: the delegate already has the reader-first
                    // shape.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), null, "adjustOddEvenCounts", typeof(bool), new global::System.Type[] {
                                typeof(int)});
                }
            }
            /// <summary>
            /// Type-wide checkChecksum; the delegate can tell readers apart by its first argument.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, bool> checkChecksum
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("checkChecksum", 36)]
                set
                {
                    // Same name, return type and empty signature as the per-instance
                    // checkChecksum, but applied to all readers.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), null, "checkChecksum", typeof(bool), global::System.Type.EmptyTypes);
                }
            }
            /// <summary>
            /// Type-wide decodeDataCharacter, with the reader first and then the same four
            /// arguments as the per-instance form.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, global::ZXing.Common.BitArray, global::ZXing.OneD.RSS.FinderPattern, bool, bool, global::ZXing.OneD.RSS.DataCharacter> decodeDataCharacterBitArrayFinderPatternBooleanBoolean
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeDataCharacter", 36)]
                set
                {
                    // The parameter list matches the per-instance registration so that both
                    // resolve to the same method.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), null, "decodeDataCharacter", typeof(global::ZXing.OneD.RSS.DataCharacter), new global::System.Type[] {
                                typeof(global::ZXing.Common.BitArray),
                                typeof(global::ZXing.OneD.RSS.FinderPattern),
                                typeof(bool),
                                typeof(bool)});
                }
            }
            /// <summary>
            /// Type-wide decodeRow2pairs, taking the reader, an int and a BitArray.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, int, global::ZXing.Common.BitArray, bool> decodeRow2pairsInt32BitArray
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow2pairs", 36)]
                set
                {
                    // Registered with a null instance, so it covers every reader.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), null, "decodeRow2pairs", typeof(bool), new global::System.Type[] {
                                typeof(int),
                                typeof(global::ZXing.Common.BitArray)});
                }
            }
            /// <summary>
            /// Type-wide decodeRow; like the per-instance form it uses the public registration
            /// path.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow", 20)]
                set
                {
                    // The three parameter types pick out the decodeRow overload that takes a hint
                    // dictionary.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), null, "decodeRow", typeof(global::ZXing.Result), new global::System.Type[] {
                                typeof(int),
                                typeof(global::ZXing.Common.BitArray),
                                typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
                }
            }
            /// <summary>
            /// Type-wide parseFoundFinderPattern, with the reader followed by the BitArray, the int
            /// and the bool.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, global::ZXing.Common.BitArray, int, bool, global::ZXing.OneD.RSS.FinderPattern> parseFoundFinderPatternBitArrayInt32Boolean
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parseFoundFinderPattern", 36)]
                set
                {
                    // Null instance, with FinderPattern given as the return type.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), null, "parseFoundFinderPattern", typeof(global::ZXing.OneD.RSS.FinderPattern), new global::System.Type[] {
                                typeof(global::ZXing.Common.BitArray),
                                typeof(int),
                                typeof(bool)});
                }
            }
            /// <summary>
            /// Type-wide reset; the delegate receives the reader being reset.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader> reset
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", 20)]
                set
                {
                    // Public registration, matching the per-instance reset.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), null, "reset", typeof(void), global::System.Type.EmptyTypes);
                }
            }
            /// <summary>
            /// Type-wide storeRow, taking the reader, an int and a bool.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.Expanded.RSSExpandedReader, int, bool> storeRowInt32Boolean
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("storeRow", 36)]
                set
                {
                    // Null instance, so every reader's storeRow runs the delegate.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.RSSExpandedReader), null, "storeRow", typeof(void), new global::System.Type[] {
                                typeof(int),
                                typeof(bool)});
                }
            }
        }
    }
}
