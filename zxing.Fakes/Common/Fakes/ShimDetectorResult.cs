/*
 * Lets a test running inside a Microsoft Fakes ShimsContext replace ZXing.Common.DetectorResult's
 * Bits and Points accessors and its constructor taking a BitMatrix and a ResultPoint[]. Each
 * property here has only a setter: assigning a delegate registers a detour with ShimRuntime, keyed
 * by target type, member name, return type and parameter types. Members on a ShimDetectorResult
 * object bind to its wrapped Instance, while the nested AllInstances members and the static
 * constructor shim register with a null instance and reach every DetectorResult. Members left
 * without a delegate follow the type-wide Behavior.
 */
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using System;
namespace ZXing.Common.Fakes
{
    /// <summary>
    /// Shim de ZXing.Common.DetectorResult
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [ShimClass(typeof(global::ZXing.Common.DetectorResult))]
    [System.Diagnostics.DebuggerDisplay("Shim de DetectorResult")]
    public class ShimDetectorResult : ShimBase<global::ZXing.Common.DetectorResult>
    {
        /// <summary>
        /// Starts a shim with a fresh underlying DetectorResult reachable through Instance, so
        /// instance detours set afterwards apply to that object alone.
        /// </summary>
        public ShimDetectorResult()
            : base()
        {
        }
        /// <summary>
        /// Wraps an existing DetectorResult, so detours set through this shim change only that
        /// object and leave other DetectorResult objects alone.
        /// </summary>
        public ShimDetectorResult(global::ZXing.Common.DetectorResult instance)
            : base(instance)
        {
        }
        /// <summary>
        /// Defina o comportamento padrão desse shim como ShimBehaviors.CurrentProxy.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Under CurrentProxy, any DetectorResult member that has no delegate keeps running its
            // real code; the setting is type-wide because Behavior attaches to the type, not to
            // one instance.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>
        /// Defina o comportamento padrão desse tipo como ShimBehaviors.NotImplemented.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Under NotImplemented, calling a DetectorResult member that has no delegate throws
            // ShimNotImplementedException, so a test fails at once when it reaches a member it did
            // not fake.
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>
        /// Write-only; the behavior goes to ShimBehaviors.AttachToType for the DetectorResult type
        /// as a whole, which is why both Behave methods above affect every instance.
        /// </summary>
        public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(global::ZXing.Common.DetectorResult), value); } }
        /// <summary>
        /// Uncurrify turns the parameterless delegate into one that also takes the DetectorResult,
        /// the shape ShimRuntime stores; passing Instance limits the detour to that object, and the
        /// empty Type array selects a getter with no parameters. Example: shim.BitsGet = () =&gt;
        /// matrix makes only shim.Instance.Bits return matrix.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix> BitsGet { [ShimMethod("get_Bits", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.DetectorResult, global::ZXing.Common.BitMatrix>(), typeof(global::ZXing.Common.DetectorResult), Instance, "get_Bits", typeof(global::ZXing.Common.BitMatrix), new System.Type[] {  }); } }
        /// <summary>
        /// The Bits setter goes through SetShimNonPublicInstance rather than the public path, and
        /// its attribute carries 36 where the public members carry 20; the single BitMatrix entry
        /// in the Type array names the setter's parameter.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.BitMatrix> BitsSetBitMatrix { [ShimMethod("set_Bits", 36)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Common.DetectorResult, global::ZXing.Common.BitMatrix>(), typeof(global::ZXing.Common.DetectorResult), Instance, "set_Bits", typeof(void), new System.Type[] { typeof(global::ZXing.Common.BitMatrix) }); } }
        /// <summary>
        /// Static because no object exists yet when a constructor runs; the delegate receives the
        /// DetectorResult being built first, then the BitMatrix and ResultPoint[] given to new, and
        /// the null instance applies it to every construction.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DetectorResult, global::ZXing.Common.BitMatrix, global::ZXing.ResultPoint[]> ConstructorBitMatrixResultPointArray { [ShimMethod(".ctor", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.DetectorResult), null, ".ctor", typeof(void), new System.Type[] { typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.ResultPoint[]) }); } }
        /// <summary>
        /// Same pattern as BitsGet, with ResultPoint[] as the return type in the lookup key.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint[]> PointsGet { [ShimMethod("get_Points", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.DetectorResult, global::ZXing.ResultPoint[]>(), typeof(global::ZXing.Common.DetectorResult), Instance, "get_Points", typeof(global::ZXing.ResultPoint[]), new System.Type[] {  }); } }
        /// <summary>
        /// Like the Bits setter, the Points setter is non-public, so this detour sees only calls
        /// that code with access to that setter can make.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.ResultPoint[]> PointsSetResultPointArray { [ShimMethod("set_Points", 36)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Common.DetectorResult, global::ZXing.ResultPoint[]>(), typeof(global::ZXing.Common.DetectorResult), Instance, "set_Points", typeof(void), new System.Type[] { typeof(global::ZXing.ResultPoint[]) }); } }

        /// <summary>
        /// Define o comportamento todas as instâncias de ZXing.Common.DetectorResult
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// These delegates take the DetectorResult as their first parameter and register with a
            /// null instance, so one assignment covers every object; for example
            /// AllInstances.BitsGet = r =&gt; matrix makes Bits on any DetectorResult return
            /// matrix.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DetectorResult, global::ZXing.Common.BitMatrix> BitsGet { [ShimMethod("get_Bits", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.DetectorResult), null, "get_Bits", typeof(global::ZXing.Common.BitMatrix), new System.Type[] {  }); } }

            /// <summary>
            /// Type-wide form of BitsSetBitMatrix; the delegate receives the target object and the
            /// BitMatrix being assigned.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DetectorResult, global::ZXing.Common.BitMatrix> BitsSetBitMatrix { [ShimMethod("set_Bits", 36)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.DetectorResult), null, "set_Bits", typeof(void), new System.Type[] { typeof(global::ZXing.Common.BitMatrix) }); } }

            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DetectorResult, global::ZXing.ResultPoint[]> PointsGet { [ShimMethod("get_Points", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.DetectorResult), null, "get_Points", typeof(global::ZXing.ResultPoint[]), new System.Type[] {  }); } }

            /// <summary>
            /// Type-wide form of PointsSetResultPointArray, again through the non-public
            /// registration path.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DetectorResult, global::ZXing.ResultPoint[]> PointsSetResultPointArray { [ShimMethod("set_Points", 36)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.DetectorResult), null, "set_Points", typeof(void), new System.Type[] { typeof(global::ZXing.ResultPoint[]) }); } }

        }
    }
}
