/*
 * Redirects ZXing.OneD.MultiFormatUPCEANReader's dictionary constructor, decodeRow and reset to
 * test delegates through the Fakes shim runtime. The name, return type and parameter Type array
 * given to ShimRuntime select which member each delegate replaces. Instance properties are wrapped
 * with Uncurrify and tied to Instance, so they touch only the bound reader. The AllInstances
 * properties register with a null instance and take the reader as their first argument. The
 * Behavior setter and its two helpers decide the fate of members left without a delegate.
 */
namespace ZXing.OneD.Fakes
{
    using System;

    /// <summary>Shim classes for ZXing.OneD.MultiFormatUPCEANReader.</summary>
    [System.Diagnostics.DebuggerNonUserCode()]
    [System.Diagnostics.DebuggerDisplay("Shim de MultiFormatUPCEANReader")]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::ZXing.OneD.MultiFormatUPCEANReader))]
    public class ShimMultiFormatUPCEANReader : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.MultiFormatUPCEANReader>
    {
        /// <summary>Initializes a runtime instance of the class.</summary>
        public ShimMultiFormatUPCEANReader()
        {
        }

        /// <summary>Initializes a runtime instance of the class bound to a particular instance.</summary>
        /// <param name="instance">The instance to call instead of the base class.</param>
        public ShimMultiFormatUPCEANReader(global::ZXing.OneD.MultiFormatUPCEANReader instance) : base(instance)
        {
        }

        /// <summary>Sets the default shim behavior to Current.</summary>
        public static void BehaveAsCurrent()
        {
            // Members without a delegate keep their real UPC/EAN reader behavior, so a test can
            // fake decodeRow alone.
            global::ZXing.OneD.Fakes.ShimMultiFormatUPCEANReader.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the default shim behavior to NotImplemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Members with no delegate throw on call, so unplanned calls into the reader show up
            // as failures.
            global::ZXing.OneD.Fakes.ShimMultiFormatUPCEANReader.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        
        /// <summary>Sets the shim behavior for the shimmed type.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // The behavior is attached to MultiFormatUPCEANReader as a type and so holds for
                // all its instances and static members.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.MultiFormatUPCEANReader), value);
            }
        }

        /// <summary>Bind the shim to a particular instance.</summary>
        /// <param name="target">The instance to bind.</param>
        /// <returns>The same shim instance.</returns>
        public global::ZXing.OneD.Fakes.ShimMultiFormatUPCEANReader Bind(global::ZXing.Reader target)
        {
            // Throws ArgumentNullException for a null target. The check compares references
            // through object.
            if ((object)target == null) { throw new System.ArgumentNullException("target"); }
            // Ties this shim to target via the Reader interface, with MultiFormatUPCEANReader and
            // its shim as the type arguments.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.MultiFormatUPCEANReader, global::ZXing.OneD.Fakes.ShimMultiFormatUPCEANReader, global::ZXing.Reader>(this, target);
            // Hands back the same shim for chaining.
            return this;
        }
        
        
        /// <summary>Constructor shim for MultiFormatUPCEANReader.MultiFormatUPCEANReader(System.Collections.Generic.IDictionary`2[[ZXing.DecodeHintType],[System.Object]])</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.MultiFormatUPCEANReader, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>> ConstructorIDictionaryOfDecodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // The delegate is called with the reader being constructed and its DecodeHintType
                // dictionary. The one-element Type array names that constructor overload.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MultiFormatUPCEANReader), null, ".ctor", typeof(void), new Type[] { typeof(global::System.Collections.Generic.IDictionary< ZXing.DecodeHintType, object >) });
            }
        }

        /// <summary>Instance method shim for ZXing.Result MultiFormatUPCEANReader.decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary`2[[ZXing.DecodeHintType],[System.Object]])</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeRow", 20)]
            set
            {
                // Only the bound reader's decodeRow is redirected. The delegate gets the int,
                // BitArray and hint dictionary and its Result is returned to the caller.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MultiFormatUPCEANReader, int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(value), typeof(global::ZXing.OneD.MultiFormatUPCEANReader), Instance, "decodeRow", typeof(global::ZXing.Result), new Type[] { typeof(int), typeof(ZXing.Common.BitArray), typeof(global::System.Collections.Generic.IDictionary< ZXing.DecodeHintType, object >) });
            }
        }

        /// <summary>Instance method shim for Void MultiFormatUPCEANReader.reset()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("reset", 20)]
            set
            {
                // Uncurrify adapts the parameterless Action to the instance-taking form, and
                // Instance limits the replaced reset to this shim's reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MultiFormatUPCEANReader>(value), typeof(global::ZXing.OneD.MultiFormatUPCEANReader), Instance, "reset", typeof(void), Type.EmptyTypes);
            }
        }

        /// <summary>Shim type for ZXing.OneD.MultiFormatUPCEANReader.AllInstances.</summary>
        public static class AllInstances
        {
            /// <summary>Instance method shim for ZXing.Result MultiFormatUPCEANReader.decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary`2[[ZXing.DecodeHintType],[System.Object]])</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.MultiFormatUPCEANReader, int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeRow", 20)]
                set
                {
                    // The detour covers every MultiFormatUPCEANReader, and the delegate sees which
                    // reader was called through its first argument.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MultiFormatUPCEANReader), null, "decodeRow", typeof(global::ZXing.Result), new Type[] { typeof(int), typeof(ZXing.Common.BitArray), typeof(global::System.Collections.Generic.IDictionary< ZXing.DecodeHintType, object >) });
                }
            }

            /// <summary>Instance method shim for Void MultiFormatUPCEANReader.reset()</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.MultiFormatUPCEANReader> reset
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("reset", 20)]
                set
                {
                    // Every reader's reset calls this Action with that reader. An empty parameter
                    // list and a void return identify reset.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MultiFormatUPCEANReader), null, "reset", typeof(void), Type.EmptyTypes);
                }
            }

        }
    }
}
