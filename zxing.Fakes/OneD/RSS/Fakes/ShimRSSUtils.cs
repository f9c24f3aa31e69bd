#pragma warning disable 1591

namespace ZXing.OneD.RSS.Fakes
{
    using System;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim type for ZXing.OneD.RSS.RSSUtils</summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de RSSUtils")]
    [ShimClass(typeof(global::ZXing.OneD.RSS.RSSUtils))]
    public sealed class ShimRSSUtils : ShimBase {

        /// <summary>
        /// Private because RSSUtils only gets static detours. The non-generic base is given the
        /// target type directly, and no instance is ever wrapped.
        /// </summary>
        private ShimRSSUtils() : 
                base(typeof(global::ZXing.OneD.RSS.RSSUtils)) {
        }
        
        /// <summary>Allows the shim to switch to a behavior forwarding to the current implementation.</summary>
        public static void BehaveAsCurrent() {
            // Forwards RSSUtils calls without a delegate to the real static code.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>Allows the shim to switch to a behavior without underlying implementation.</summary>
        public static void BehaveAsNotImplemented() {
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Allows to change the shim's behavior on a per instance basis.</summary>
        public static IShimBehavior Behavior {
            set {
                // The behavior covers all static members of RSSUtils.
                ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.RSS.RSSUtils), value);
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32, System.Int32, System.Int32> combinsInt32Int32 {
            // Flag 40 is Static (8) plus NonPublic (32), matching SetShimNonPublicStatic. The
            // delegate receives the two ints and returns the replacement result.
            [ShimMethod("combins", 40)]
            set {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.RSSUtils), "combins", typeof(System.Int32), new global::System.Type[] {
                    typeof(System.Int32),
                    typeof(System.Int32)});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32[], System.Int32, System.Boolean, System.Int32> getRSSvalueInt32ArrayInt32Boolean {
            // Flag 24 is Static (8) plus Public (16), hence SetShimPublicStatic. Parameters are
            // int[], int, bool, in that order.
            [ShimMethod("getRSSvalue", 24)]
            set {
                ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.OneD.RSS.RSSUtils), "getRSSvalue", typeof(System.Int32), new global::System.Type[] {
                    typeof(System.Int32[]),
                    typeof(System.Int32),
                    typeof(System.Boolean)});
            }
        }
    }
}
