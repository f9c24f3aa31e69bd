/*
 * Replaces, while a shims context is active, the behavior of AbstractExpandedDecoder's BitArray
 * constructor, its static createDecoder factory and its getInformation method, either for one
 * wrapped decoder or for every decoder. Each shim property has only a setter, and that setter
 * passes the delegate to ShimRuntime. Along with it go the target type, the member name, the
 * return type and the parameter types, which together pick out one exact member to detour.
 * Per-instance setters pass the wrapped Instance, so the detour affects only that object. Static
 * setters, the constructor setter and AllInstances setters pass no instance or null, so the detour
 * covers the whole type. Behavior attaches one shim behavior to the whole type rather than to a
 * single object.
 */
using System;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;

namespace ZXing.OneD.RSS.Expanded.Decoders.Fakes
{
    /// <summary>Shim type of ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder</summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de AbstractExpandedDecoder")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder))]
    public class ShimAbstractExpandedDecoder : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder>
    {
        /// <summary>Initializes a new instance of the <see cref="ShimAbstractExpandedDecoder"/> class</summary>
        public ShimAbstractExpandedDecoder(global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder instance) : 
                base(instance)
        {
        }
        
        /// <summary>Sets the shim behavior to have current behavior</summary>
        public static void BehaveAsCurrent()
        {
            // Goes through the Behavior setter, so the CurrentProxy behavior is attached to the
            // AbstractExpandedDecoder type as a whole and not to the wrapped instance.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the shim behavior to not be implemented</summary>
        public static void BehaveAsNotImplemented()
        {
            // Same path as BehaveAsCurrent but attaches the NotImplemented behavior; whichever of
            // the two runs last is the one attached to the type.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        /// <summary>
        /// Set-only, so a test cannot read back which behavior is attached; it can only replace it.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // AttachToType keys the behavior by the shimmed type, which is why this setter is
                // static and ignores any wrapped instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder), value);
            }
        }
        /// <summary>
        /// The delegate receives the decoder under construction followed by the BitArray argument,
        /// and runs in place of the constructor body.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder, global::ZXing.Common.BitArray> ConstructorBitArray
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The constructor is registered through the non-public instance path with a null
                // instance, so the detour applies to every decoder built through this constructor.
                // The single-element type array selects the overload that takes a BitArray.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder), null, ".ctor", typeof(void), new global::System.Type[] {
                            typeof(global::ZXing.Common.BitArray)});
            }
        }
        /// <summary>
        /// Static factory shim: the delegate receives the BitArray and its returned decoder is what
        /// createDecoder hands back to the caller.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder> createDecoderBitArray
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("createDecoder", 24)]
            set
            {
                // Registered as a public static member; there is no receiver, so the delegate is
                // passed as is, without Uncurrify.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder), "createDecoder", typeof(global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder), new global::System.Type[] {
                            typeof(global::ZXing.Common.BitArray)});
            }
        }
        /// <summary>
        /// Per-instance shim: the delegate has no decoder parameter because it is bound to the
        /// wrapped Instance only.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray> getInformation
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getInformation", 36)]
            set
            {
                // Uncurrify turns the receiver-less Func into one that takes the
                // AbstractExpandedDecoder first, the form ShimRuntime expects. this.Instance
                // limits the detour to that one object, and EmptyTypes selects the parameterless
                // getInformation.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder, global::ZXing.Common.BitArray>(), typeof(global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder), this.Instance, "getInformation", typeof(global::ZXing.Common.BitArray), global::System.Type.EmptyTypes);
            }
        }
        /// <summary>Defines shims for the members of all instances.</summary>
        public static class AllInstances
        {
            /// <summary>
            /// Same target as the instance property above, but the delegate takes the decoder
            /// explicitly as its first argument and is applied to every instance.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder, global::ZXing.Common.BitArray> getInformation
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getInformation", 36)]
                set
                {
                    // Passing null instead of an instance is what makes this registration
                    // type-wide.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.Expanded.Decoders.AbstractExpandedDecoder), null, "getInformation", typeof(global::ZXing.Common.BitArray), global::System.Type.EmptyTypes);
                }
            }
        }
    }
}
