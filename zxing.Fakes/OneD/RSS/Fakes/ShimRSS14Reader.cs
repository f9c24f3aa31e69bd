/*
 * Lets tests detour members of ZXing.OneD.RSS.RSS14Reader through Microsoft Fakes. Besides the
 * constructor and type initializer, this covers non-public helpers such as adjustOddEvenCounts,
 * decodeDataCharacter, findFinderPattern and parseFoundFinderPattern. Each property setter
 * registers a delegate with ShimRuntime under the member's name, return type and ordered parameter
 * types. Per-instance properties tie the delegate to the wrapped reader through Uncurrify and
 * Instance. Constructor, StaticConstructor and everything in AllInstances register with no
 * instance and so reach every reader. Bind passes the wrapped reader to ShimRuntime against the
 * Reader interface, and Behavior decides what members without a delegate do.
 */
#pragma warning disable 1591

namespace ZXing.OneD.RSS.Fakes
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim for ZXing.OneD.RSS.RSS14Reader that allows shimming of static methods, non-virtual instancemethods, constructors, property setters and property getters.</summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de RSS14Reader")]
    [ShimClass(typeof(global::ZXing.OneD.RSS.RSS14Reader))]
    public class ShimRSS14Reader : ShimBase<global::ZXing.OneD.RSS.RSS14Reader> {

        /// <summary>
        /// No instance is given, so per-instance properties rely on whatever Instance the base
        /// supplies.
        /// </summary>
        public ShimRSS14Reader() {
        }

        /// <summary>
        /// Wraps an existing reader so that per-instance detours affect calls on that reader alone.
        /// </summary>
        public ShimRSS14Reader(global::ZXing.OneD.RSS.RSS14Reader instance) : 
                base(instance) {
        }
        
        /// <summary>Allows the shim to switch to a behavior forwarding to the current implementation.</summary>
        public static void BehaveAsCurrent() {
            // CurrentProxy lets members without a delegate run RSS14Reader's real code.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>Allows the shim to switch to a behavior without underlying implementation.</summary>
        public static void BehaveAsNotImplemented() {
            // With NotImplemented, a member without a delegate fails when called instead of
            // running the real code.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Allows to change the shim's behavior on a per instance basis.</summary>
        public static IShimBehavior Behavior {
            set {
                // The behavior is attached to the RSS14Reader type, so it applies to every reader,
                // not only the one this shim wraps.
                ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.RSS.RSS14Reader), value);
            }
        }

        /// <summary>Binds the shim to a runtime instance.</summary>
        /// <param name="target">Instance to bind to.</param>
        /// <returns>Self.</returns>
        public ShimRSS14Reader Bind(global::ZXing.Reader target) {
            // A null target is rejected here, before ShimRuntime ever sees it.
            if (target == null) {
                throw new global::System.ArgumentNullException("target");
            }
            // The generic arguments name, in order, the shimmed type, this shim type and the
            // Reader interface being bound.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.RSS.RSS14Reader, ShimRSS14Reader, global::ZXing.Reader>(this, target);
            // Returning the shim lets a test chain Bind with further setup on the same object.
            return this;
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.RSS14Reader> Constructor {
            // The delegate receives the reader under construction; the constructor takes no other
            // arguments.
            [ShimMethod(".ctor", 20)]
            set {
                // With a null instance and an empty Type array, the detour covers the
                // parameterless constructor for every reader created while it is registered.
                ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.RSS14Reader), null, ".ctor", typeof(void), new global::System.Type[0]);
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor {
            // The ".cctor" name targets the type initializer, which the language runs at most once
            // per type.
            [ShimMethod(".cctor", 40)]
            set {
                // SetShimNonPublicStatic takes no instance argument, because a type initializer
                // belongs to the type and not to an object.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.RSS14Reader), ".cctor", typeof(void), new global::System.Type[0]);
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Boolean, System.Int32, System.Boolean> adjustOddEvenCountsBooleanInt32 {
            // The delegate receives the bool and int arguments and returns the bool result;
            // Uncurrify supplies the reader itself.
            [ShimMethod("adjustOddEvenCounts", 36)]
            set {
                // adjustOddEvenCounts is found among non-public instance members, so both the
                // attribute flag and the registration call differ from those of public members
                // such as decodeRow.
                ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.RSS14Reader, System.Boolean, System.Int32, System.Boolean>(value), typeof(global::ZXing.OneD.RSS.RSS14Reader), this.Instance, "adjustOddEvenCounts", typeof(System.Boolean), new global::System.Type[] {
                    typeof(System.Boolean),
                    typeof(System.Int32)});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, global::ZXing.OneD.RSS.FinderPattern, System.Boolean, global::ZXing.OneD.RSS.DataCharacter> decodeDataCharacterBitArrayFinderPatternBoolean {
            [ShimMethod("decodeDataCharacter", 36)]
            set {
                // The three parameter types, BitArray, FinderPattern and bool in this order, pick
                // the decodeDataCharacter overload that returns a DataCharacter.
                ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.RSS14Reader, global::ZXing.Common.BitArray, global::ZXing.OneD.RSS.FinderPattern, System.Boolean, global::ZXing.OneD.RSS.DataCharacter>(value), typeof(global::ZXing.OneD.RSS.RSS14Reader), this.Instance, "decodeDataCharacter", typeof(global::ZXing.OneD.RSS.DataCharacter), new global::System.Type[] {
                    typeof(global::ZXing.Common.BitArray),
                    typeof(global::ZXing.OneD.RSS.FinderPattern),
                    typeof(System.Boolean)});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject {
            // decodeRow is public, so it pairs with SetShimPublicInstance, as reset does.
            [ShimMethod("decodeRow", 20)]
            set {
                // The dictionary type must be given with its exact generic arguments,
                // IDictionary<DecodeHintType, object>, for the parameter list to match decodeRow.
                ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.RSS14Reader, System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result>(value), typeof(global::ZXing.OneD.RSS.RSS14Reader), this.Instance, "decodeRow", typeof(global::ZXing.Result), new global::System.Type[] {
                    typeof(System.Int32),
                    typeof(global::ZXing.Common.BitArray),
                    typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, System.Int32, System.Boolean, System.Int32[]> findFinderPatternBitArrayInt32Boolean {
            [ShimMethod("findFinderPattern", 36)]
            set {
                // findFinderPattern returns int[]; whatever the delegate returns replaces that
                // array for callers on this instance.
                ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.RSS14Reader, global::ZXing.Common.BitArray, System.Int32, System.Boolean, System.Int32[]>(value), typeof(global::ZXing.OneD.RSS.RSS14Reader), this.Instance, "findFinderPattern", typeof(System.Int32[]), new global::System.Type[] {
                    typeof(global::ZXing.Common.BitArray),
                    typeof(System.Int32),
                    typeof(System.Boolean)});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, System.Int32, System.Boolean, System.Int32[], global::ZXing.OneD.RSS.FinderPattern> parseFoundFinderPatternBitArrayInt32BooleanInt32Array {
            [ShimMethod("parseFoundFinderPattern", 36)]
            set {
                // parseFoundFinderPattern takes BitArray, int, bool and int[] in this order and
                // yields a FinderPattern, so a test can return a FinderPattern of its own
                // choosing.
                ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.RSS14Reader, global::ZXing.Common.BitArray, System.Int32, System.Boolean, System.Int32[], global::ZXing.OneD.RSS.FinderPattern>(value), typeof(global::ZXing.OneD.RSS.RSS14Reader), this.Instance, "parseFoundFinderPattern", typeof(global::ZXing.OneD.RSS.FinderPattern), new global::System.Type[] {
                    typeof(global::ZXing.Common.BitArray),
                    typeof(System.Int32),
                    typeof(System.Boolean),
                    typeof(System.Int32[])});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset {
            [ShimMethod("reset", 20)]
            set {
                // reset has no parameters; Uncurrify with only the reader type adapts a plain
                // Action to receive the reader.
                ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.RSS14Reader>(value), typeof(global::ZXing.OneD.RSS.RSS14Reader), this.Instance, "reset", typeof(void), new global::System.Type[0]);
            }
        }
        
        /// <summary>Shims all instances of ZXing.OneD.RSS.RSS14Reader.</summary>
        public static class AllInstances {

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.RSS14Reader, System.Boolean, System.Int32, System.Boolean> adjustOddEvenCountsBooleanInt32 {
                // In AllInstances, each delegate takes the RSS14Reader as its first argument,
                // followed by the real method's arguments.
                [ShimMethod("adjustOddEvenCounts", 36)]
                set {
                    // A null instance makes this adjustOddEvenCounts detour reach every reader,
                    // with the same bool and int parameter list as the per-instance form.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.RSS14Reader), null, "adjustOddEvenCounts", typeof(System.Boolean), new global::System.Type[] {
                        typeof(System.Boolean),
                        typeof(System.Int32)});
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.RSS14Reader, global::ZXing.Common.BitArray, global::ZXing.OneD.RSS.FinderPattern, System.Boolean, global::ZXing.OneD.RSS.DataCharacter> decodeDataCharacterBitArrayFinderPatternBoolean {
                [ShimMethod("decodeDataCharacter", 36)]
                set {
                    // Same lookup as the per-instance decodeDataCharacter property: BitArray,
                    // FinderPattern, bool, returning DataCharacter.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.RSS14Reader), null, "decodeDataCharacter", typeof(global::ZXing.OneD.RSS.DataCharacter), new global::System.Type[] {
                        typeof(global::ZXing.Common.BitArray),
                        typeof(global::ZXing.OneD.RSS.FinderPattern),
                        typeof(System.Boolean)});
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.RSS14Reader, System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject {
                [ShimMethod("decodeRow", 20)]
                set {
                    // Every reader's decodeRow goes to this delegate while it is registered; the
                    // delegate receives the reader, the row number, the BitArray and the hints.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.RSS14Reader), null, "decodeRow", typeof(global::ZXing.Result), new global::System.Type[] {
                        typeof(System.Int32),
                        typeof(global::ZXing.Common.BitArray),
                        typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>)});
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.RSS14Reader, global::ZXing.Common.BitArray, System.Int32, System.Boolean, System.Int32[]> findFinderPatternBitArrayInt32Boolean {
                [ShimMethod("findFinderPattern", 36)]
                set {
                    // The int[] the delegate returns stands in for findFinderPattern's result on
                    // any reader.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.RSS14Reader), null, "findFinderPattern", typeof(System.Int32[]), new global::System.Type[] {
                        typeof(global::ZXing.Common.BitArray),
                        typeof(System.Int32),
                        typeof(System.Boolean)});
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.RSS14Reader, global::ZXing.Common.BitArray, System.Int32, System.Boolean, System.Int32[], global::ZXing.OneD.RSS.FinderPattern> parseFoundFinderPatternBitArrayInt32BooleanInt32Array {
                [ShimMethod("parseFoundFinderPattern", 36)]
                set {
                    // The four-entry Type array must stay in step with parseFoundFinderPattern's
                    // parameter list, or the lookup will not match it.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.RSS14Reader), null, "parseFoundFinderPattern", typeof(global::ZXing.OneD.RSS.FinderPattern), new global::System.Type[] {
                        typeof(global::ZXing.Common.BitArray),
                        typeof(System.Int32),
                        typeof(System.Boolean),
                        typeof(System.Int32[])});
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.RSS14Reader> reset {
                [ShimMethod("reset", 20)]
                set {
                    // Detours reset on all readers; the Action receives the reader being reset.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.RSS14Reader), null, "reset", typeof(void), new global::System.Type[0]);
                }
            }
        }
    }
}
