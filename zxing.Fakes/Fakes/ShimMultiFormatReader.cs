/*
 * Lets tests replace the behavior of ZXing.MultiFormatReader members with delegates at run time.
 * Each set-only property hands a delegate to ShimRuntime together with the target member's name,
 * return type and parameter types, so the Fakes runtime detours calls to exactly that overload.
 * Properties on a ShimMultiFormatReader object pass its Instance and so affect only that reader.
 * The static Constructor and the AllInstances properties pass null and affect every reader.
 * Behavior, BehaveAsCurrent and BehaveAsNotImplemented decide what happens to members that were
 * given no delegate, and Bind redirects the Reader interface of the shimmed instance to another
 * object.
 */
namespace ZXing.Fakes
{
    using global::System;
    using global::System.Collections.Generic;
    using global::System.Diagnostics;
    using global::System.Diagnostics.CodeAnalysis;
    using global::Microsoft.QualityTools.Testing.Fakes;
    using global::Microsoft.QualityTools.Testing.Fakes.Shims;
    using global::Microsoft.QualityTools.Testing.Fakes.Stubs;

    /// <summary>Shim type for <see cref="global::ZXing.MultiFormatReader" />.</summary>
    [DebuggerDisplay("Shim de MultiFormatReader")]
    [DebuggerNonUserCode]
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    [ShimClass(typeof(global::ZXing.MultiFormatReader))]
    public partial class ShimMultiFormatReader : ShimBase<global::ZXing.MultiFormatReader>
    {
        /// <summary>Initializes a new instance of the <see cref="ShimMultiFormatReader" /> class.</summary>
        public ShimMultiFormatReader()
        {
        }

        /// <summary>Initializes a new instance of the <see cref="ShimMultiFormatReader" /> class.</summary>
        /// <param name="instance">Instance to shim.</param>
        public ShimMultiFormatReader(global::ZXing.MultiFormatReader instance) : base(instance)
        {
        }

        /// <summary>Allows to run all shims in the type as their current implementation.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy leaves each member without a delegate running its real
            // MultiFormatReader code, so a test can detour only decode and still construct and
            // reset readers normally.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Allows to run all shims in the type without current implementation.</summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, calling a member that has no delegate fails instead of running
            // the real code, which brings to light calls a test did not expect.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the behavior of the shims in the type.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The property is write-only, so a test cannot read back which behavior is attached.
            set
            {
                // AttachToType works on the type rather than on Instance, so the chosen behavior
                // covers all MultiFormatReader objects, including ones this shim does not wrap.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.MultiFormatReader), value);
            }
        }

        /// <summary>Binds the shim to a specific other instance.</summary>
        /// <param name="target">The target object.</param>
        /// <returns>The same <see cref="ShimMultiFormatReader"/> object.</returns>
        public ShimMultiFormatReader Bind(global::ZXing.Reader target)
        {
            // The check runs before ShimRuntime.Bind, so a null target is reported with the
            // parameter name and nothing is bound.
            if (target == null)
            {
                throw new global::System.ArgumentNullException("target");
            }

            // Ties the Reader members of the shimmed reader to target, so calls made through that
            // interface on Instance reach target instead.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.MultiFormatReader, ShimMultiFormatReader, global::ZXing.Reader>(this, target);
            // Returning this lets a Bind be chained with further setup in one expression.
            return this;
        }
    }

    public partial class ShimMultiFormatReader
    {
        /// <summary>Sets the fake behavior of <c>new MultiFormatReader()</c> constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.MultiFormatReader> Constructor
        {
            // BindingFlags.Instance | BindingFlags.Public is 4 | 16 = 20; the attribute records
            // that value with the name ".ctor", which identifies the public parameterless
            // constructor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // The instance argument is null, so the delegate runs for every new
                // MultiFormatReader(); it receives the object being built and no parameters, which
                // matches Type.EmptyTypes.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.MultiFormatReader), null, ".ctor", typeof(void), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatReader.Hints.set()</c> method.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>> HintsSetIDictionaryOfDecodeHintTypeObject
        {
            // set_Hints is the setter of the Hints property, so this detours assignments to
            // reader.Hints.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Hints", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // Uncurrify turns a delegate that takes only the hints dictionary into one that
                // also takes the reader, and passing this.Instance restricts it to that reader;
                // for example hints => log.Add(hints) runs on assignments to this reader's Hints,
                // while other readers keep their real setter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.MultiFormatReader, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>>(), typeof(global::ZXing.MultiFormatReader), this.Instance, "set_Hints", typeof(void), new global::System.Type[] { typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>) });
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatReader.decode()</c> method.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap
        {
            // Two overloads share the name "decode"; the parameter type array in the setter below
            // is what selects the one-argument form.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decode", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // new Type[] { typeof(BinaryBitmap) } matches decode(bitmap) only, so
                // decode(bitmap, hints) is left alone. The Result the delegate returns becomes the
                // return value of the call.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.MultiFormatReader, global::ZXing.BinaryBitmap, global::ZXing.Result>(), typeof(global::ZXing.MultiFormatReader), this.Instance, "decode", typeof(global::ZXing.Result), new global::System.Type[] { typeof(global::ZXing.BinaryBitmap) });
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatReader.decode()</c> method.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
        {
            // The member name and binding flags are the same as for decodeBinaryBitmap; only the
            // two-element parameter type array below tells the overloads apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decode", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // Detours decode(bitmap, hints) on this reader only. After Uncurrify adds the
                // reader as the first argument, the delegate receives the bitmap and the hints
                // dictionary.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.MultiFormatReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(), typeof(global::ZXing.MultiFormatReader), this.Instance, "decode", typeof(global::ZXing.Result), new global::System.Type[] { typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>) });
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatReader.decodeInternal()</c> method.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result> decodeInternalBinaryBitmap
        {
            // decodeInternal is not public, so the flags are Instance | NonPublic, 4 | 32 = 36.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeInternal", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // Uses SetShimNonPublicInstance to match the NonPublic flags above; otherwise it
                // mirrors the public decode(bitmap) shim.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.MultiFormatReader, global::ZXing.BinaryBitmap, global::ZXing.Result>(), typeof(global::ZXing.MultiFormatReader), this.Instance, "decodeInternal", typeof(global::ZXing.Result), new global::System.Type[] { typeof(global::ZXing.BinaryBitmap) });
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatReader.decodeWithState()</c> method.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result> decodeWithStateBinaryBitmap
        {
            // decodeWithState has the same shape as decode(bitmap), BinaryBitmap in and Result
            // out, so only the member name keeps the two detours apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeWithState", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // Only this reader's decodeWithState is replaced. Other readers keep their real
                // method unless AllInstances.decodeWithStateBinaryBitmap is set.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.MultiFormatReader, global::ZXing.BinaryBitmap, global::ZXing.Result>(), typeof(global::ZXing.MultiFormatReader), this.Instance, "decodeWithState", typeof(global::ZXing.Result), new global::System.Type[] { typeof(global::ZXing.BinaryBitmap) });
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatReader.reset()</c> method.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset
        {
            // reset takes no parameters and returns nothing, hence a plain FakesDelegates.Action
            // on the instance side.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("reset", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // Uncurrify with the reader as its only type argument turns the parameterless
                // Action into one that takes the reader, so it fires for this.Instance alone;
                // typeof(void) and EmptyTypes describe reset().
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.MultiFormatReader>(), typeof(global::ZXing.MultiFormatReader), this.Instance, "reset", typeof(void), global::System.Type.EmptyTypes);
            }
        }
    }

    public partial class ShimMultiFormatReader
    {
        /// <summary>
        /// Provides static methods that allow fake behavior to be set for all instances of the type.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>Sets the fake behavior of <c>MultiFormatReader.Hints.set()</c> method.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.MultiFormatReader, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>> HintsSetIDictionaryOfDecodeHintTypeObject
            {
                // These delegates already take the MultiFormatReader as their first parameter, so
                // they are passed on without Uncurrify.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Hints", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
                set
                {
                    // A null instance applies the detour to every reader; for example (reader,
                    // hints) => { } makes every Hints assignment on any reader do nothing.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.MultiFormatReader), null, "set_Hints", typeof(void), new global::System.Type[] { typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>) });
                }
            }

            /// <summary>Sets the fake behavior of <c>MultiFormatReader.decode()</c> method.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.MultiFormatReader, global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap
            {
                // This is the every-instance form of decode(bitmap). The delegate gets the reader
                // the call was made on, so one delegate can behave differently per reader.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decode", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
                set
                {
                    // It uses the same one-element parameter type array as the instance version,
                    // so decode(bitmap, hints) stays unaffected.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.MultiFormatReader), null, "decode", typeof(global::ZXing.Result), new global::System.Type[] { typeof(global::ZXing.BinaryBitmap) });
                }
            }

            /// <summary>Sets the fake behavior of <c>MultiFormatReader.decode()</c> method.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.MultiFormatReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
            {
                // This matches the overload that also takes hints, because the parameter type
                // array below has two entries.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decode", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
                set
                {
                    // The delegate receives the reader, the bitmap and the hints in that order,
                    // for decode(bitmap, hints) on any reader.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.MultiFormatReader), null, "decode", typeof(global::ZXing.Result), new global::System.Type[] { typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>) });
                }
            }

            /// <summary>Sets the fake behavior of <c>MultiFormatReader.decodeInternal()</c> method.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.MultiFormatReader, global::ZXing.BinaryBitmap, global::ZXing.Result> decodeInternalBinaryBitmap
            {
                // The flags are Instance | NonPublic again, since decodeInternal is not public.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeInternal", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.NonPublic))]
                set
                {
                    // With the non-public setter and a null instance, every reader's
                    // decodeInternal runs the delegate.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.MultiFormatReader), null, "decodeInternal", typeof(global::ZXing.Result), new global::System.Type[] { typeof(global::ZXing.BinaryBitmap) });
                }
            }

            /// <summary>Sets the fake behavior of <c>MultiFormatReader.decodeWithState()</c> method.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.MultiFormatReader, global::ZXing.BinaryBitmap, global::ZXing.Result> decodeWithStateBinaryBitmap
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeWithState", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
                set
                {
                    // Whatever Result the delegate returns comes back from decodeWithState on
                    // whichever reader it was called on.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.MultiFormatReader), null, "decodeWithState", typeof(global::ZXing.Result), new global::System.Type[] { typeof(global::ZXing.BinaryBitmap) });
                }
            }

            /// <summary>Sets the fake behavior of <c>MultiFormatReader.reset()</c> method.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.MultiFormatReader> reset
            {
                // The reader is the delegate's only argument, because reset itself takes none.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("reset", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
                set
                {
                    // With a null instance and EmptyTypes, every reset() call on any reader runs
                    // the delegate instead of the real method.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.MultiFormatReader), null, "reset", typeof(void), global::System.Type.EmptyTypes);
                }
            }
        }
    }
}
