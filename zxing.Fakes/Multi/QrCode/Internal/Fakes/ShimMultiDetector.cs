/*
 * Lets tests detour MultiDetector's detectMulti method, its BitMatrix constructor and its static
 * initializer, either for one wrapped detector or for every instance. detectMulti is identified by
 * its name, a DetectorResult[] return type and a single hints-dictionary parameter. The instance
 * property adapts the delegate to take the detector first and limits it to base.Instance. The
 * constructor and static-initializer shims are static and type-wide.
 */
using System;

namespace ZXing.Multi.QrCode.Internal.Fakes
{
    /// <summary>Shim type for ZXing.Multi.QrCode.Internal.MultiDetector</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof (global::ZXing.Multi.QrCode.Internal.MultiDetector))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de MultiDetector")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    public class ShimMultiDetector : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Multi.QrCode.Internal.MultiDetector>
    {
        /// <summary>Behaves as current implementation and sets shims to observe the instance</summary>
        /// <remarks>
        /// This allows observing the instance and delegating to the current implementation
        /// </remarks>
        public static void BehaveAsCurrent()
        {
            // Members without a delegate keep their real MultiDetector behavior, across all
            // instances.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (global::ZXing.Multi.QrCode.Internal.MultiDetector), global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy);
        }

        /// <summary>Behaves as NotImplemented</summary>
        /// <remarks>
        /// If the shim invokes an unimplemented delegate, an exception will be thrown
        /// </remarks>
        public static void BehaveAsNotImplemented()
        {
            // Any member without a delegate throws when called, on every instance.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (global::ZXing.Multi.QrCode.Internal.MultiDetector), global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented);
        }

        /// <summary>Sets the shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // The assigned behavior replaces the previous one for the whole type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (global::ZXing.Multi.QrCode.Internal.MultiDetector), value);
            }
        }

        /// <summary>Sets the shim of MultiDetector.detectMulti(IDictionary`2 hints)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DetectorResult[]> detectMultiIDictionaryOfDecodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detectMulti", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
            set
            {
                // DetectorResult[] is built with MakeArrayType so the return type matches
                // detectMulti exactly. The detour applies only to the wrapped detector.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Multi.QrCode.Internal.MultiDetector, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DetectorResult[]>(value), typeof(global::ZXing.Multi.QrCode.Internal.MultiDetector), base.Instance, "detectMulti", typeof(global::ZXing.Common.DetectorResult).MakeArrayType(), new global::System.Type[]{typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
            }
        }

        /// <summary>Sets the shim of MultiDetector.MultiDetector(BitMatrix image)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Multi.QrCode.Internal.MultiDetector, global::ZXing.Common.BitMatrix> ConstructorBitMatrix
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
            set
            {
                // Replaces the body of the constructor that takes a BitMatrix, for every detector
                // created while the shim is active. The delegate receives the new object, then the
                // BitMatrix.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Multi.QrCode.Internal.MultiDetector), null, ".ctor", typeof(void), new global::System.Type[]{typeof(global::ZXing.Common.BitMatrix)});
            }
        }

        /// <summary>Sets the shim of MultiDetector.MultiDetector()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(40))]
            set
            {
                // Registered through the non-public static call with no arguments. A type
                // initializer runs at most once, so this must be in place before MultiDetector is
                // first used.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Multi.QrCode.Internal.MultiDetector), ".cctor", typeof(void), new global::System.Type[]{});
            }
        }

        /// <summary>Initializes a new instance</summary>
        public ShimMultiDetector()
            : base()
        {
        }

        /// <summary>Initializes a new instance</summary>
        public ShimMultiDetector(global::ZXing.Multi.QrCode.Internal.MultiDetector instance)
            : base(instance)
        {
        }

        /// <summary>Provides access to static methods</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim of MultiDetector.detectMulti(IDictionary`2 hints)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Multi.QrCode.Internal.MultiDetector, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DetectorResult[]> detectMultiIDictionaryOfDecodeHintTypeObject
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("detectMulti", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
                set
                {
                    // Registered unchanged with a null instance, so every detector's detectMulti
                    // call goes to this delegate, which receives the detector first and the hints
                    // second.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Multi.QrCode.Internal.MultiDetector), null, "detectMulti", typeof(global::ZXing.Common.DetectorResult).MakeArrayType(), new global::System.Type[]{typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
                }
            }
        }
    }
}
