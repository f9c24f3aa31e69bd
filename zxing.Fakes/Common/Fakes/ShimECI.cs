/*
 * Gives tests under a Microsoft Fakes ShimsContext detours for ZXing.Common.ECI: its int Value
 * getter, a non-public constructor taking an int, and the public static getECIByValue that maps an
 * int to an ECI. The Value detour can bind to one wrapped instance or, through AllInstances, to
 * all of them, while the constructor and lookup detours are static and type-wide.
 */
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using System;
namespace ZXing.Common.Fakes
{
    /// <summary>
    /// Shim de ZXing.Common.ECI
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [ShimClass(typeof(global::ZXing.Common.ECI))]
    [System.Diagnostics.DebuggerDisplay("Shim de ECI")]
    public class ShimECI : ShimBase<global::ZXing.Common.ECI>
    {
        /// <summary>
        /// Only a wrapping constructor is offered, so a test shims an ECI object it already has
        /// instead of having the shim create one.
        /// </summary>
        public ShimECI(global::ZXing.Common.ECI instance)
            : base(instance)
        {
        }
        /// <summary>
        /// Defina o comportamento padrão desse shim como ShimBehaviors.CurrentProxy.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Members of ECI without a delegate then run their real code, for every ECI.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>
        /// Defina o comportamento padrão desse tipo como ShimBehaviors.NotImplemented.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Members of ECI without a delegate then throw ShimNotImplementedException.
            Behavior = ShimBehaviors.NotImplemented;
        }
        public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(global::ZXing.Common.ECI), value); } }
        /// <summary>
        /// The constructor is registered as non-public; the delegate gets the ECI being built and
        /// the int passed to it.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.ECI, int> ConstructorInt32 { [ShimMethod(".ctor", 36)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.ECI), null, ".ctor", typeof(void), new System.Type[] { typeof(global::System.Int32) }); } }
        /// <summary>
        /// Uncurrify adds the ECI parameter ShimRuntime expects, and Instance restricts the fake
        /// Value to the wrapped object.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32> ValueGet { [ShimMethod("get_Value", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.ECI, global::System.Int32>(), typeof(global::ZXing.Common.ECI), Instance, "get_Value", typeof(global::System.Int32), new System.Type[] {  }); } }
        /// <summary>
        /// A static detour has no instance: SetShimPublicStatic keys it by type, name, ECI return
        /// type and one Int32 parameter. Example: getECIByValueInt32 = v =&gt; eci makes each
        /// getECIByValue call return eci whatever int is passed.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32, global::ZXing.Common.ECI> getECIByValueInt32 { [ShimMethod("getECIByValue", 24)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Common.ECI), "getECIByValue", typeof(global::ZXing.Common.ECI), new System.Type[] { typeof(global::System.Int32) }); } }

        /// <summary>
        /// Define o comportamento todas as instâncias de ZXing.Common.ECI
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Receives the ECI whose Value is read, so one delegate can answer differently per
            /// object.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.ECI, global::System.Int32> ValueGet { [ShimMethod("get_Value", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.ECI), null, "get_Value", typeof(global::System.Int32), new System.Type[] {  }); } }

        }
    }
}
