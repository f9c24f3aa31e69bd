/*
 * Lets a test inside a Microsoft Fakes ShimsContext replace the parameterless constructor and the
 * Height, Width, Margin, PureBarcode and Hints accessors of ZXing.Common.EncodingOptions with
 * delegates. The getter and setter of each property are separate detours keyed by their accessor
 * names, so faking one leaves the other on the type's Behavior. The properties on a
 * ShimEncodingOptions object bind to its single wrapped Instance; the matching AllInstances
 * properties register with a null instance and cover every EncodingOptions. Only the Hints setter
 * is registered as non-public; all other accessors use the public path.
 */
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using System;
namespace ZXing.Common.Fakes
{
    /// <summary>
    /// Shim de ZXing.Common.EncodingOptions
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [ShimClass(typeof(global::ZXing.Common.EncodingOptions))]
    [System.Diagnostics.DebuggerDisplay("Shim de EncodingOptions")]
    public class ShimEncodingOptions : ShimBase<global::ZXing.Common.EncodingOptions>
    {
        /// <summary>
        /// Starts a shim with a fresh underlying EncodingOptions available through Instance, so
        /// later instance detours touch only that object.
        /// </summary>
        public ShimEncodingOptions()
            : base()
        {
        }
        /// <summary>
        /// Wraps an existing EncodingOptions so a test can fake its properties without affecting
        /// other option objects.
        /// </summary>
        public ShimEncodingOptions(global::ZXing.Common.EncodingOptions instance)
            : base(instance)
        {
        }
        /// <summary>
        /// Defina o comportamento padrão desse shim como ShimBehaviors.CurrentProxy.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Accessors left without a delegate then keep their real behavior, so a test can fake
            // only Width, say, and still read a real Height.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>
        /// Defina o comportamento padrão desse tipo como ShimBehaviors.NotImplemented.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Accessors left without a delegate then throw ShimNotImplementedException, which
            // shows exactly which property the code under test touched.
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>
        /// Attaches the behavior to the EncodingOptions type, not to Instance, so it governs every
        /// object of that type.
        /// </summary>
        public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(global::ZXing.Common.EncodingOptions), value); } }
        /// <summary>
        /// The delegate receives the EncodingOptions being built and takes the place of the
        /// parameterless constructor for every new object, since it registers with a null instance.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.EncodingOptions> Constructor { [ShimMethod(".ctor", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, ".ctor", typeof(void), new System.Type[] {  }); } }
        /// <summary>
        /// Uncurrify adapts the parameterless delegate to the form that also receives the
        /// EncodingOptions, and passing Instance keeps the fake Height on this object only.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32> HeightGet { [ShimMethod("get_Height", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Int32>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "get_Height", typeof(global::System.Int32), new System.Type[] {  }); } }
        /// <summary>
        /// The setter's delegate receives the int being assigned; if it ignores the value, a later
        /// read of Height still shows the real or faked getter result, because getter and setter
        /// are detoured separately.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Int32> HeightSetInt32 { [ShimMethod("set_Height", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Int32>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "set_Height", typeof(void), new System.Type[] { typeof(global::System.Int32) }); } }
        /// <summary>
        /// The return type named here is the full IDictionary of EncodeHintType to object, which
        /// must agree with the getter's signature for the detour to be keyed to it.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>> HintsGet { [ShimMethod("get_Hints", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "get_Hints", typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>), new System.Type[] {  }); } }
        /// <summary>
        /// Hints is the one property whose setter goes through SetShimNonPublicInstance, with 36 in
        /// its attribute instead of 20, because that setter is not public.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>> HintsSetIDictionaryOfEncodeHintTypeObject { [ShimMethod("set_Hints", 36)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "set_Hints", typeof(void), new System.Type[] { typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>) }); } }
        /// <summary>
        /// Same pattern as HeightGet; example: shim.MarginGet = () =&gt; 0 makes only shim.Instance
        /// report a margin of zero.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32> MarginGet { [ShimMethod("get_Margin", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Int32>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "get_Margin", typeof(global::System.Int32), new System.Type[] {  }); } }
        /// <summary>
        /// The delegate sees each int written to Margin on the wrapped object and decides whether
        /// anything is stored.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Int32> MarginSetInt32 { [ShimMethod("set_Margin", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Int32>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "set_Margin", typeof(void), new System.Type[] { typeof(global::System.Int32) }); } }
        /// <summary>
        /// The Boolean return type in the key distinguishes this getter from the Int32 ones above.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Boolean> PureBarcodeGet { [ShimMethod("get_PureBarcode", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Boolean>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "get_PureBarcode", typeof(global::System.Boolean), new System.Type[] {  }); } }
        /// <summary>
        /// Receives the bool being assigned to PureBarcode on the wrapped object.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Boolean> PureBarcodeSetBoolean { [ShimMethod("set_PureBarcode", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Boolean>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "set_PureBarcode", typeof(void), new System.Type[] { typeof(global::System.Boolean) }); } }
        /// <summary>
        /// Same pattern as HeightGet for Width, with Int32 as return type and an empty parameter
        /// list.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32> WidthGet { [ShimMethod("get_Width", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Int32>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "get_Width", typeof(global::System.Int32), new System.Type[] {  }); } }
        /// <summary>
        /// Receives the int written to Width on this object only.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Int32> WidthSetInt32 { [ShimMethod("set_Width", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.EncodingOptions, global::System.Int32>(), typeof(global::ZXing.Common.EncodingOptions), Instance, "set_Width", typeof(void), new System.Type[] { typeof(global::System.Int32) }); } }

        /// <summary>
        /// Define o comportamento todas as instâncias de ZXing.Common.EncodingOptions
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// The delegate's first parameter is the EncodingOptions being read, and the null
            /// instance spreads the detour to all objects; example: AllInstances.HeightGet = o
            /// =&gt; 100 makes every Height read return 100.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.EncodingOptions, global::System.Int32> HeightGet { [ShimMethod("get_Height", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "get_Height", typeof(global::System.Int32), new System.Type[] {  }); } }

            /// <summary>
            /// Type-wide setter detour; it receives the target object and the assigned int.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.EncodingOptions, global::System.Int32> HeightSetInt32 { [ShimMethod("set_Height", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "set_Height", typeof(void), new System.Type[] { typeof(global::System.Int32) }); } }

            /// <summary>
            /// Lets one delegate give each EncodingOptions its own Hints dictionary by branching on
            /// the object it receives.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.EncodingOptions, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>> HintsGet { [ShimMethod("get_Hints", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "get_Hints", typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>), new System.Type[] {  }); } }

            /// <summary>
            /// Type-wide detour for the non-public Hints setter, registered through the non-public
            /// path like its instance counterpart.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.EncodingOptions, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>> HintsSetIDictionaryOfEncodeHintTypeObject { [ShimMethod("set_Hints", 36)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "set_Hints", typeof(void), new System.Type[] { typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, global::System.Object>) }); } }

            /// <summary>
            /// Type-wide form of MarginGet, taking the object being read.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.EncodingOptions, global::System.Int32> MarginGet { [ShimMethod("get_Margin", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "get_Margin", typeof(global::System.Int32), new System.Type[] {  }); } }

            /// <summary>
            /// Type-wide form of MarginSetInt32, taking the object and the assigned int.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.EncodingOptions, global::System.Int32> MarginSetInt32 { [ShimMethod("set_Margin", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "set_Margin", typeof(void), new System.Type[] { typeof(global::System.Int32) }); } }

            /// <summary>
            /// Type-wide form of PureBarcodeGet.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.EncodingOptions, global::System.Boolean> PureBarcodeGet { [ShimMethod("get_PureBarcode", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "get_PureBarcode", typeof(global::System.Boolean), new System.Type[] {  }); } }

            /// <summary>
            /// Type-wide form of PureBarcodeSetBoolean, taking the object and the assigned bool.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.EncodingOptions, global::System.Boolean> PureBarcodeSetBoolean { [ShimMethod("set_PureBarcode", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "set_PureBarcode", typeof(void), new System.Type[] { typeof(global::System.Boolean) }); } }

            /// <summary>
            /// Type-wide form of WidthGet.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.EncodingOptions, global::System.Int32> WidthGet { [ShimMethod("get_Width", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "get_Width", typeof(global::System.Int32), new System.Type[] {  }); } }

            /// <summary>
            /// Type-wide form of WidthSetInt32.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.EncodingOptions, global::System.Int32> WidthSetInt32 { [ShimMethod("set_Width", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.EncodingOptions), null, "set_Width", typeof(void), new System.Type[] { typeof(global::System.Int32) }); } }

        }
    }
}
