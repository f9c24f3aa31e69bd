/*
 * Lets a test under a Microsoft Fakes ShimsContext replace members of
 * ZXing.Common.GlobalHistogramBinarizer: the BlackMatrix getter, createBinarizer, getBlackRow, the
 * non-public initArrays, the constructor taking a LuminanceSource, the static constructor and the
 * static non-public estimateBlackPoint. Instance members bind either to one wrapped Instance or,
 * through AllInstances, to every object; the constructor and static detours are always type-wide.
 * Each assignment registers with ShimRuntime by type, member name, return type and parameter
 * types, and unfaked members follow the type-wide Behavior.
 */
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using System;
namespace ZXing.Common.Fakes
{
    /// <summary>
    /// Shim de ZXing.Common.GlobalHistogramBinarizer
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [ShimClass(typeof(global::ZXing.Common.GlobalHistogramBinarizer))]
    [System.Diagnostics.DebuggerDisplay("Shim de GlobalHistogramBinarizer")]
    public class ShimGlobalHistogramBinarizer : ShimBase<global::ZXing.Common.GlobalHistogramBinarizer>
    {
        /// <summary>
        /// Starts a shim with a fresh underlying GlobalHistogramBinarizer reachable through
        /// Instance, with instance detours applying to it alone.
        /// </summary>
        public ShimGlobalHistogramBinarizer()
            : base()
        {
        }
        /// <summary>
        /// Wraps an existing binarizer so only that object's faked members change.
        /// </summary>
        public ShimGlobalHistogramBinarizer(global::ZXing.Common.GlobalHistogramBinarizer instance)
            : base(instance)
        {
        }
        /// <summary>
        /// Defina o comportamento padrão desse shim como ShimBehaviors.CurrentProxy.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Unfaked members of every GlobalHistogramBinarizer then run their real code.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>
        /// Defina o comportamento padrão desse tipo como ShimBehaviors.NotImplemented.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Unfaked members of every GlobalHistogramBinarizer then throw
            // ShimNotImplementedException.
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>
        /// Attaches the behavior to the whole GlobalHistogramBinarizer type through
        /// ShimBehaviors.AttachToType.
        /// </summary>
        public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(global::ZXing.Common.GlobalHistogramBinarizer), value); } }
        /// <summary>
        /// Uncurrify adds the binarizer parameter ShimRuntime stores, and Instance keeps the fake
        /// BlackMatrix on this object; example: shim.BlackMatrixGet = () =&gt; matrix makes only
        /// shim.Instance return matrix.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix> BlackMatrixGet { [ShimMethod("get_BlackMatrix", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.GlobalHistogramBinarizer, global::ZXing.Common.BitMatrix>(), typeof(global::ZXing.Common.GlobalHistogramBinarizer), Instance, "get_BlackMatrix", typeof(global::ZXing.Common.BitMatrix), new System.Type[] {  }); } }
        /// <summary>
        /// The delegate receives the binarizer being built and the LuminanceSource given to new,
        /// and replaces that constructor for every construction.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.GlobalHistogramBinarizer, global::ZXing.LuminanceSource> ConstructorLuminanceSource { [ShimMethod(".ctor", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.GlobalHistogramBinarizer), null, ".ctor", typeof(void), new System.Type[] { typeof(global::ZXing.LuminanceSource) }); } }
        /// <summary>
        /// Detours the type's non-public static constructor; the delegate takes no arguments, and
        /// when it replaces the initializer, the real static setup does not run.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor { [ShimMethod(".cctor", 40)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Common.GlobalHistogramBinarizer), ".cctor", typeof(void), new System.Type[] {  }); } }
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Binarizer> createBinarizerLuminanceSource { [ShimMethod("createBinarizer", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.GlobalHistogramBinarizer, global::ZXing.LuminanceSource, global::ZXing.Binarizer>(), typeof(global::ZXing.Common.GlobalHistogramBinarizer), Instance, "createBinarizer", typeof(global::ZXing.Binarizer), new System.Type[] { typeof(global::ZXing.LuminanceSource) }); } }
        /// <summary>
        /// OutFunc matches estimateBlackPoint's int[] argument, its out int and its bool result;
        /// MakeByRefType is needed because reflection treats the out parameter as a by-reference
        /// Int32, and a plain Int32 would describe a different signature.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<global::System.Int32[], global::System.Int32, global::System.Boolean> estimateBlackPointInt32ArrayInt32Out { [ShimMethod("estimateBlackPoint", 40)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Common.GlobalHistogramBinarizer), "estimateBlackPoint", typeof(global::System.Boolean), new System.Type[] { typeof(global::System.Int32).MakeArrayType(), typeof(global::System.Int32).MakeByRefType() }); } }
        /// <summary>
        /// The delegate gets the row index and the BitArray passed in, and whatever BitArray it
        /// returns becomes getBlackRow's result on this object.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32, global::ZXing.Common.BitArray, global::ZXing.Common.BitArray> getBlackRowInt32BitArray { [ShimMethod("getBlackRow", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Common.GlobalHistogramBinarizer, global::System.Int32, global::ZXing.Common.BitArray, global::ZXing.Common.BitArray>(), typeof(global::ZXing.Common.GlobalHistogramBinarizer), Instance, "getBlackRow", typeof(global::ZXing.Common.BitArray), new System.Type[] { typeof(global::System.Int32), typeof(global::ZXing.Common.BitArray) }); } }
        /// <summary>
        /// initArrays is non-public, so it registers through SetShimNonPublicInstance with 36 in
        /// its attribute; the delegate receives the int argument.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Int32> initArraysInt32 { [ShimMethod("initArrays", 36)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Common.GlobalHistogramBinarizer, global::System.Int32>(), typeof(global::ZXing.Common.GlobalHistogramBinarizer), Instance, "initArrays", typeof(void), new System.Type[] { typeof(global::System.Int32) }); } }

        /// <summary>
        /// Define o comportamento todas as instâncias de ZXing.Common.GlobalHistogramBinarizer
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Type-wide form of BlackMatrixGet; the delegate's first parameter is the binarizer
            /// being read.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.GlobalHistogramBinarizer, global::ZXing.Common.BitMatrix> BlackMatrixGet { [ShimMethod("get_BlackMatrix", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.GlobalHistogramBinarizer), null, "get_BlackMatrix", typeof(global::ZXing.Common.BitMatrix), new System.Type[] {  }); } }

            /// <summary>
            /// Type-wide createBinarizer detour taking the binarizer and the LuminanceSource, so
            /// one delegate can decide what Binarizer each object hands back.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.GlobalHistogramBinarizer, global::ZXing.LuminanceSource, global::ZXing.Binarizer> createBinarizerLuminanceSource { [ShimMethod("createBinarizer", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.GlobalHistogramBinarizer), null, "createBinarizer", typeof(global::ZXing.Binarizer), new System.Type[] { typeof(global::ZXing.LuminanceSource) }); } }

            /// <summary>
            /// Type-wide getBlackRow detour; it receives the binarizer, the row index and the
            /// BitArray argument.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.GlobalHistogramBinarizer, global::System.Int32, global::ZXing.Common.BitArray, global::ZXing.Common.BitArray> getBlackRowInt32BitArray { [ShimMethod("getBlackRow", 20)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.GlobalHistogramBinarizer), null, "getBlackRow", typeof(global::ZXing.Common.BitArray), new System.Type[] { typeof(global::System.Int32), typeof(global::ZXing.Common.BitArray) }); } }

            /// <summary>
            /// Type-wide detour of the non-public initArrays, registered with a null instance
            /// through the non-public path.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.GlobalHistogramBinarizer, global::System.Int32> initArraysInt32 { [ShimMethod("initArrays", 36)] set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.GlobalHistogramBinarizer), null, "initArrays", typeof(void), new System.Type[] { typeof(global::System.Int32) }); } }

        }
    }
}
