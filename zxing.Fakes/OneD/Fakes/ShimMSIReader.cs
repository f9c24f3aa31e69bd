/*
 * Lets tests swap ZXing.OneD.MSIReader constructors and methods for their own delegates through
 * the Microsoft Fakes shim runtime. Each settable property passes a delegate to ShimRuntime
 * together with the target type, the member name, its return type and its parameter types, and
 * that signature decides which member is detoured. Properties on a ShimMSIReader instance wrap the
 * delegate with Uncurrify and pass Instance, so only the bound reader is affected. The static
 * AllInstances properties pass null and receive the reader as their first argument, so they affect
 * every MSIReader. Behavior, BehaveAsCurrent and BehaveAsNotImplemented decide what members
 * without a delegate do, and detours apply only while a ShimsContext is open.
 */
namespace ZXing.OneD.Fakes
{
    using System;

    /// <summary>Shim classes for ZXing.OneD.MSIReader.</summary>
    [System.Diagnostics.DebuggerNonUserCode()]
    [System.Diagnostics.DebuggerDisplay("Shim de MSIReader")]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::ZXing.OneD.MSIReader))]
    public class ShimMSIReader : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.MSIReader>
    {
        /// <summary>Initializes a runtime instance of the class.</summary>
        public ShimMSIReader()
        {
        }

        /// <summary>Initializes a runtime instance of the class bound to a particular instance.</summary>
        /// <param name="instance">The instance to call instead of the base class.</param>
        public ShimMSIReader(global::ZXing.OneD.MSIReader instance) : base(instance)
        {
        }

        /// <summary>Sets the default shim behavior to Current.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy lets members that have no delegate run the real MSIReader code, so a
            // test can replace one step of decoding and keep the rest.
            global::ZXing.OneD.Fakes.ShimMSIReader.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the default shim behavior to NotImplemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, any MSIReader member without a delegate throws when it is
            // called, which brings calls the test did not plan for to the surface.
            global::ZXing.OneD.Fakes.ShimMSIReader.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        
        /// <summary>Sets the shim behavior for the shimmed type.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // The behavior is attached to the MSIReader type rather than to this shim object,
                // so it covers every instance and the static members until another behavior is
                // set.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.MSIReader), value);
            }
        }

        /// <summary>Bind the shim to a particular instance.</summary>
        /// <param name="target">The instance to bind.</param>
        /// <returns>The same shim instance.</returns>
        public global::ZXing.OneD.Fakes.ShimMSIReader Bind(global::ZXing.Reader target)
        {
            // Rejects a null target before anything is registered. The cast to object keeps the
            // test a plain reference comparison.
            if ((object)target == null) { throw new System.ArgumentNullException("target"); }
            // Registers this shim against target through the Reader interface, with MSIReader as
            // the shimmed type and ShimMSIReader as the shim type.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.MSIReader, global::ZXing.OneD.Fakes.ShimMSIReader, global::ZXing.Reader>(this, target);
            // Returning the same shim lets the Bind call be chained directly onto the shim's
            // construction.
            return this;
        }

        /// <summary>Static method shim for Int32 MSIReader.CalculateChecksumLuhn(String)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, int> CalculateChecksumLuhnString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CalculateChecksumLuhn", 40)]
            set
            {
                // CalculateChecksumLuhn is static and non-public, so no instance is passed. The
                // name, the int return type and the single string parameter together pick the
                // method to detour.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.MSIReader), "CalculateChecksumLuhn", typeof(int), new Type[] { typeof(string) });
            }
        }

        /// <summary>Constructor shim for MSIReader.MSIReader()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.MSIReader> Constructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // The delegate receives the MSIReader under construction. Type.EmptyTypes selects
                // the parameterless overload, not the bool overload that follows.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MSIReader), null, ".ctor", typeof(void), Type.EmptyTypes);
            }
        }

        /// <summary>Constructor shim for MSIReader.MSIReader(Boolean)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.MSIReader, bool> ConstructorBoolean
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // The one-element bool array tells this constructor overload apart from the
                // parameterless one. The delegate gets the new instance and the bool argument.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MSIReader), null, ".ctor", typeof(void), new Type[] { typeof(bool) });
            }
        }

        /// <summary>Static constructor shim for MSIReader</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".cctor", 40)]
            set
            {
                // Detours the type initializer, which takes no parameters and returns void, so a
                // test can keep MSIReader's static setup from running.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.MSIReader), ".cctor", typeof(void), Type.EmptyTypes);
            }
        }

        /// <summary>Instance method shim for Int32[] MSIReader.findStartPattern(ZXing.Common.BitArray, Int32[])</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int[], int[]> findStartPatternBitArrayInt32Array
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("findStartPattern", 36)]
            set
            {
                // Uncurrify turns the delegate, which takes only the BitArray and int[] arguments,
                // into one that also takes the MSIReader first. Passing Instance limits the detour
                // to the reader this shim is bound to. MakeArrayType builds the int[] type for
                // both the return type and the second parameter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MSIReader, global::ZXing.Common.BitArray, int[], int[]>(value), typeof(global::ZXing.OneD.MSIReader), Instance, "findStartPattern", typeof(int).MakeArrayType(), new Type[] { typeof(ZXing.Common.BitArray), typeof(int).MakeArrayType() });
            }
        }

        /// <summary>Instance method shim for Int32[] MSIReader.findEndPattern(ZXing.Common.BitArray, Int32, Int32[])</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int, int[], int[]> findEndPatternBitArrayInt32Int32Array
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("findEndPattern", 36)]
            set
            {
                // Follows the same pattern as findStartPattern, with an extra int between the
                // BitArray and the int[]. The Type array has to list the parameters in the real
                // method's order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MSIReader, global::ZXing.Common.BitArray, int, int[], int[]>(value), typeof(global::ZXing.OneD.MSIReader), Instance, "findEndPattern", typeof(int).MakeArrayType(), new Type[] { typeof(ZXing.Common.BitArray), typeof(int), typeof(int).MakeArrayType() });
            }
        }

        /// <summary>Instance method shim for ZXing.Result MSIReader.decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary`2[[ZXing.DecodeHintType],[System.Object]])</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeRow", 20)]
            set
            {
                // decodeRow is public, so the public-instance setter is used. The dictionary entry
                // must be the same closed IDictionary<DecodeHintType, object> type as in the real
                // signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MSIReader, int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(value), typeof(global::ZXing.OneD.MSIReader), Instance, "decodeRow", typeof(global::ZXing.Result), new Type[] { typeof(int), typeof(ZXing.Common.BitArray), typeof(global::System.Collections.Generic.IDictionary< ZXing.DecodeHintType, object >) });
            }
        }

        /// <summary>Static method shim for Boolean MSIReader.patternToChar(Int32, Char ByRef)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<int, char, bool> patternToCharInt32CharOut
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("patternToChar", 40)]
            set
            {
                // The OutFunc delegate returns the bool result and supplies the char through its
                // out parameter. MakeByRefType on char describes that out parameter so the static
                // patternToChar is matched.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.MSIReader), "patternToChar", typeof(bool), new Type[] { typeof(int), typeof(char).MakeByRefType() });
            }
        }

        /// <summary>Instance method shim for Int32 MSIReader.toPattern(Int32[], Int32)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[], int, int> toPatternInt32ArrayInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("toPattern", 36)]
            set
            {
                // Only the bound reader's toPattern is replaced. The delegate's int return value
                // stands in for the real result for the given int[] and int.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MSIReader, int[], int, int>(value), typeof(global::ZXing.OneD.MSIReader), Instance, "toPattern", typeof(int), new Type[] { typeof(int).MakeArrayType(), typeof(int) });
            }
        }

        /// <summary>Instance method shim for Void MSIReader.calculateAverageCounterWidth(Int32[], Int32)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int[], int> calculateAverageCounterWidthInt32ArrayInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("calculateAverageCounterWidth", 36)]
            set
            {
                // An Action is used and typeof(void) is passed as the return type because
                // calculateAverageCounterWidth returns nothing.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MSIReader, int[], int>(value), typeof(global::ZXing.OneD.MSIReader), Instance, "calculateAverageCounterWidth", typeof(void), new Type[] { typeof(int).MakeArrayType(), typeof(int) });
            }
        }

        /// <summary>Shim type for ZXing.OneD.MSIReader.AllInstances.</summary>
        public static class AllInstances
        {
            /// <summary>Instance method shim for Int32[] MSIReader.findStartPattern(ZXing.Common.BitArray, Int32[])</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.MSIReader, global::ZXing.Common.BitArray, int[], int[]> findStartPatternBitArrayInt32Array
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("findStartPattern", 36)]
                set
                {
                    // The delegate already takes the MSIReader as its first argument, so no
                    // Uncurrify is needed. The null instance makes the detour apply to every
                    // reader instead of one bound object.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.MSIReader), null, "findStartPattern", typeof(int).MakeArrayType(), new Type[] { typeof(ZXing.Common.BitArray), typeof(int).MakeArrayType() });
                }
            }

            /// <summary>Instance method shim for Int32[] MSIReader.findEndPattern(ZXing.Common.BitArray, Int32, Int32[])</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.MSIReader, global::ZXing.Common.BitArray, int, int[], int[]> findEndPatternBitArrayInt32Int32Array
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("findEndPattern", 36)]
                set
                {
                    // Every MSIReader's findEndPattern goes to the delegate, which receives the
                    // reader, the BitArray, the int and the int[] in that order.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.MSIReader), null, "findEndPattern", typeof(int).MakeArrayType(), new Type[] { typeof(ZXing.Common.BitArray), typeof(int), typeof(int).MakeArrayType() });
                }
            }

            /// <summary>Instance method shim for ZXing.Result MSIReader.decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary`2[[ZXing.DecodeHintType],[System.Object]])</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.MSIReader, int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeRow", 20)]
                set
                {
                    // Sends decodeRow on any MSIReader to the delegate. The Result it returns is
                    // what callers of decodeRow see.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MSIReader), null, "decodeRow", typeof(global::ZXing.Result), new Type[] { typeof(int), typeof(ZXing.Common.BitArray), typeof(global::System.Collections.Generic.IDictionary< ZXing.DecodeHintType, object >) });
                }
            }

            /// <summary>Instance method shim for Int32 MSIReader.toPattern(Int32[], Int32)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.MSIReader, int[], int, int> toPatternInt32ArrayInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("toPattern", 36)]
                set
                {
                    // Replaces toPattern on all readers. The delegate gets the reader, the int[]
                    // and the int, and returns the int result.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.MSIReader), null, "toPattern", typeof(int), new Type[] { typeof(int).MakeArrayType(), typeof(int) });
                }
            }

            /// <summary>Instance method shim for Void MSIReader.calculateAverageCounterWidth(Int32[], Int32)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.MSIReader, int[], int> calculateAverageCounterWidthInt32ArrayInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("calculateAverageCounterWidth", 36)]
                set
                {
                    // The Action receives the reader and both arguments. Nothing is returned
                    // because the real method is void.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.MSIReader), null, "calculateAverageCounterWidth", typeof(void), new Type[] { typeof(int).MakeArrayType(), typeof(int) });
                }
            }

        }
    }
}
