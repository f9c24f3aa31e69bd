/*
 * Routes ZXing.OneD.MSIWriter constructors and encode overloads to test delegates through the
 * Fakes shim runtime. Both encode overloads share one name, so the return type and the parameter
 * Type array passed with each delegate decide which overload it replaces. Instance properties wrap
 * delegates with Uncurrify and bind them to Instance. The AllInstances properties pass null and
 * take the writer as their first argument. Behavior and its two helpers set what happens to writer
 * members that have no delegate.
 */
namespace ZXing.OneD.Fakes
{
    using System;

    /// <summary>Shim classes for ZXing.OneD.MSIWriter.</summary>
    [System.Diagnostics.DebuggerNonUserCode()]
    [System.Diagnostics.DebuggerDisplay("Shim de MSIWriter")]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::ZXing.OneD.MSIWriter))]
    public class ShimMSIWriter : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.MSIWriter>
    {
        /// <summary>Initializes a runtime instance of the class.</summary>
        public ShimMSIWriter()
        {
        }

        /// <summary>Initializes a runtime instance of the class bound to a particular instance.</summary>
        /// <param name="instance">The instance to call instead of the base class.</param>
        public ShimMSIWriter(global::ZXing.OneD.MSIWriter instance) : base(instance)
        {
        }

        /// <summary>Sets the default shim behavior to Current.</summary>
        public static void BehaveAsCurrent()
        {
            // Members without a delegate fall through to the real MSIWriter code, so a test can
            // fake one encode overload and keep the other.
            global::ZXing.OneD.Fakes.ShimMSIWriter.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the default shim behavior to NotImplemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Unshimmed MSIWriter members throw instead, so any encode call the test did not set
            // up fails at once.
            global::ZXing.OneD.Fakes.ShimMSIWriter.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        
        /// <summary>Sets the shim behavior for the shimmed type.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // The behavior is stored per type, so it covers static and instance members of
                // every MSIWriter, not just the one this shim wraps.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.MSIWriter), value);
            }
        }

        /// <summary>Bind the shim to a particular instance.</summary>
        /// <param name="target">The instance to bind.</param>
        /// <returns>The same shim instance.</returns>
        public global::ZXing.OneD.Fakes.ShimMSIWriter Bind(global::ZXing.Writer target)
        {
            // A null target is rejected before the runtime is touched, using a reference
            // comparison through object.
            if ((object)target == null) { throw new System.ArgumentNullException("target"); }
            // Binds through the Writer interface, so the writer's implementation of Writer members
            // is tied to this shim.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.MSIWriter, global::ZXing.OneD.Fakes.ShimMSIWriter, global::ZXing.Writer>(this, target);
            // The shim itself is returned so Bind can be chained after the constructor.
            return this;
        }
        
        /// <summary>Constructor shim for MSIWriter.MSIWriter()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.MSIWriter> Constructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // The delegate gets the MSIWriter being built. MSIWriter has only the
                // parameterless constructor here, so Type.EmptyTypes is the whole signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MSIWriter), null, ".ctor", typeof(void), Type.EmptyTypes);
            }
        }

        /// <summary>Static constructor shim for MSIWriter</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".cctor", 40)]
            set
            {
                // Detours the parameterless, void type initializer so a test can skip or replace
                // MSIWriter's static setup.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.MSIWriter), ".cctor", typeof(void), Type.EmptyTypes);
            }
        }

        /// <summary>Instance method shim for Boolean[] MSIWriter.encode(String)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool[]> encodeString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", 20)]
            set
            {
                // This detours the encode overload that takes only a string and returns bool[].
                // The single string parameter and MakeArrayType on bool keep it apart from the
                // five-argument overload below.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MSIWriter, string, bool[]>(value), typeof(global::ZXing.OneD.MSIWriter), Instance, "encode", typeof(bool).MakeArrayType(), new Type[] { typeof(string) });
            }
        }

        /// <summary>Instance method shim for ZXing.Common.BitMatrix MSIWriter.encode(String, ZXing.BarcodeFormat, Int32, Int32, System.Collections.Generic.IDictionary`2[[ZXing.EncodeHintType],[System.Object]])</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", 20)]
            set
            {
                // Replaces the five-argument encode that returns a BitMatrix for this writer only.
                // The Type array lists the string, BarcodeFormat, both ints and the EncodeHintType
                // dictionary in the real method's order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.MSIWriter, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.OneD.MSIWriter), Instance, "encode", typeof(global::ZXing.Common.BitMatrix), new Type[] { typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary< ZXing.EncodeHintType, object >) });
            }
        }

        /// <summary>Shim type for ZXing.OneD.MSIWriter.AllInstances.</summary>
        public static class AllInstances
        {
            /// <summary>Instance method shim for Boolean[] MSIWriter.encode(String)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.MSIWriter, string, bool[]> encodeString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", 20)]
                set
                {
                    // The delegate takes the writer first and then the string, so every
                    // MSIWriter's single-argument encode returns whatever bool[] it supplies.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MSIWriter), null, "encode", typeof(bool).MakeArrayType(), new Type[] { typeof(string) });
                }
            }

            /// <summary>Instance method shim for ZXing.Common.BitMatrix MSIWriter.encode(String, ZXing.BarcodeFormat, Int32, Int32, System.Collections.Generic.IDictionary`2[[ZXing.EncodeHintType],[System.Object]])</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.MSIWriter, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", 20)]
                set
                {
                    // Applies the BitMatrix encode detour to all writers. The delegate receives
                    // the writer followed by the same five arguments as the real overload.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.MSIWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), new Type[] { typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary< ZXing.EncodeHintType, object >) });
                }
            }

        }
    }
}
