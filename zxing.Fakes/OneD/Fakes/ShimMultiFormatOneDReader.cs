/*
 * Lets tests replace ZXing.OneD.MultiFormatOneDReader's dictionary constructor, decodeRow and
 * reset with delegates through the Fakes shim runtime. Each setter passes the delegate with the
 * target type, member name, return type and parameter types, and that signature picks the detoured
 * member. Instance properties use Uncurrify and Instance to affect only the bound reader. The
 * AllInstances properties pass null and affect every reader. Behavior and its helpers choose what
 * unshimmed members do.
 */
namespace ZXing.OneD.Fakes
{
    using System;

    /// <summary>Shim classes for ZXing.OneD.MultiFormatOneDReader.</summary>
    [System.Diagnostics.DebuggerNonUserCode()]
    [System.Diagnostics.DebuggerDisplay("Shim de MultiFormatOneDReader")]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::ZXing.OneD.MultiFormatOneDReader))]
    public class ShimMultiFormatOneDReader : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.MultiFormatOneDReader>
    {
        /// <summary>Initializes a runtime instance of the class.</summary>
        public ShimMultiFormatOneDReader()
        {
        }

        /// <summary>Initializes a runtime instance of the class bound to a particular instance.</summary>
        /// <param name="instance">The instance to call instead of the base class.</param>
        public ShimMultiFormatOneDReader(global::ZXing.OneD.MultiFormatOneDReader instance) : base(instance)
        {
        }

        /// <summary>Sets the default shim behavior to Current.</summary>
        public static void BehaveAsCurrent()
        {
            // Unshimmed members run the real MultiFormatOneDReader code, so replacing only
            // decodeRow still leaves reset working.
            global::ZXing.OneD.Fakes.ShimMultiFormatOneDReader.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the default shim behavior to NotImplemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Any member left without a delegate throws when called, showing which calls the test
            // still has to cover.
            global::ZXing.OneD.Fakes.ShimMultiFormatOneDReader.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        
        /// <summary>Sets the shim behavior for the shimmed type.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Because the behavior is bound to the type, it applies to every
                // MultiFormatOneDReader until it is set again.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.MultiFormatOneDReader), value);
            }
        }

        /// <summary>Bind the shim to a particular instance.</summary>
        /// <param name="target">The instance to bind.</param>
        /// <returns>The same shim instance.</returns>
        public global::ZXing.OneD.Fakes.ShimMultiFormatOneDReader Bind(global::ZXing.Reader target)
        {
            // Stops a null target with ArgumentNullException before any binding happens.
            if ((object)target == null) { throw new System.ArgumentNullException("target"); }
            // The binding goes through the Reader interface, pairing this shim with target's
            // Reader members.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.MultiFormatOneDReader, global::ZXing.OneD.Fakes.ShimMultiFormatOneDReader, global::ZXing.Reader>(this, target);
            // Returns this shim so the call can be chained.
            return this;
        }
        
        
        /// <summary>Constructor shim for MultiFormatOneDReader.MultiFormatOneDReader(System.Collections.Generic.IDictionary`2[[ZXing.DecodeHintType],[System.Object]])</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.MultiFormatOneDReader, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>> ConstructorIDictionaryOfDecodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // The delegate receives the reader under construction and the DecodeHintType
                // dictionary passed to it. The single dictionary entry matches the one constructor
                // overload detoured here.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MultiFormatOneDReader), null, ".ctor", typeof(void), new Type[] { typeof(global::System.Collections.Generic.IDictionary< ZXing.DecodeHintType, object >) });
            }
        }

        /// <summary>Instance method shim for ZXing.Result MultiFormatOneDReader.decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary`2[[ZXing.DecodeHintType],[System.Object]])</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeRow", 20)]
            set
            {
                // Uncurrify adds the reader as the first argument the runtime expects, and
                // Instance keeps the detour to the bound reader. The Result the delegate returns
                // replaces the real decodeRow outcome.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MultiFormatOneDReader, int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(value), typeof(global::ZXing.OneD.MultiFormatOneDReader), Instance, "decodeRow", typeof(global::ZXing.Result), new Type[] { typeof(int), typeof(ZXing.Common.BitArray), typeof(global::System.Collections.Generic.IDictionary< ZXing.DecodeHintType, object >) });
            }
        }

        /// <summary>Instance method shim for Void MultiFormatOneDReader.reset()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("reset", 20)]
            set
            {
                // The parameterless Action becomes an Action over MultiFormatOneDReader through
                // Uncurrify. Type.EmptyTypes and typeof(void) describe reset as having no
                // parameters and no result.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MultiFormatOneDReader>(value), typeof(global::ZXing.OneD.MultiFormatOneDReader), Instance, "reset", typeof(void), Type.EmptyTypes);
            }
        }

        /// <summary>Shim type for ZXing.OneD.MultiFormatOneDReader.AllInstances.</summary>
        public static class AllInstances
        {
            /// <summary>Instance method shim for ZXing.Result MultiFormatOneDReader.decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary`2[[ZXing.DecodeHintType],[System.Object]])</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.MultiFormatOneDReader, int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeRow", 20)]
                set
                {
                    // With a null instance the detour covers decodeRow on every reader, and the
                    // delegate takes the reader before the int, BitArray and hint dictionary.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MultiFormatOneDReader), null, "decodeRow", typeof(global::ZXing.Result), new Type[] { typeof(int), typeof(ZXing.Common.BitArray), typeof(global::System.Collections.Generic.IDictionary< ZXing.DecodeHintType, object >) });
                }
            }

            /// <summary>Instance method shim for Void MultiFormatOneDReader.reset()</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.MultiFormatOneDReader> reset
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("reset", 20)]
                set
                {
                    // Each MultiFormatOneDReader's reset calls this Action with the reader, so a
                    // test can see or block resets of any instance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MultiFormatOneDReader), null, "reset", typeof(void), Type.EmptyTypes);
                }
            }

        }
    }
}
