using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing.Common;
namespace ZXing.Maxicode.Internal.Fakes
{
    /// <summary>Shim type for <see cref="T:global::ZXing.Maxicode.Internal.Decoder" />.</summary>
    [DebuggerNonUserCode, DebuggerDisplay("Shim de Decoder"), ShimClass(typeof(Decoder))]
    public class ShimDecoder : ShimBase<Decoder>
    {
        /// <summary>Default constructor.</summary>
        public ShimDecoder() { }
        /// <summary>Creates a shim object that will shim the instance passed in.</summary>
        /// <param name="instance">Instance to be shimmed by the shim object.</param>
        public ShimDecoder(Decoder instance) : base(instance) { }
        /// <summary>Sets the current shim proxy as the shim behavior for the static type </summary>
        public static void BehaveAsCurrent()
        {
            // Applies to every Decoder, not only the instance this shim wraps, because the
            // behavior is attached by type.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>Sets the <see cref="T:global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented" /> shim behavior as the shim behavior for the static type </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>Attaches the given shim behavior to the static type </summary>
        /// <value>A shim behavior that defines what should happen when members of the static type  are called.</value>
        /// <seealso cref="T:global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors" />
        /// <seealso cref="T:global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior" />
        public static IShimBehavior Behavior
        {
            set
            {
                // The setter only hands the behavior to the runtime against Decoder, so nothing
                // here can read it back.
                ShimBehaviors.AttachToType(typeof(Decoder), value);
            }
        }
        /// <summary>Sets the constructor shim for the shimmed type <see cref="T:global::ZXing.Maxicode.Internal.Decoder" />.</summary>
        public static FakesDelegates.Action<Decoder> Constructor
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The null instance makes this replace the parameterless constructor for every
                // Decoder created. The delegate receives the object under construction.
                ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(Decoder), null, ".ctor", typeof(void));
            }
        }
        /// <summary>Sets the shim definition for <see cref="M:global::ZXing.Maxicode.Internal.Decoder.correctErrors(System.Byte[],System.Int32,System.Int32,System.Int32,System.Int32)" />.</summary>
        public FakesDelegates.Func<byte[], int, int, int, int, bool> correctErrorsByteArrayInt32Int32Int32Int32
        {
            // 36 matches the non-public registration below, because correctErrors is not public.
            [ShimMethod("correctErrors", 36)]
            set
            {
                // Uncurrify adds the Decoder as the first parameter so the delegate can be tied to
                // base.Instance. The bool return type, the byte[] and the four int types must
                // match correctErrors exactly and in order to select it.
                ShimRuntime.SetShimNonPublicInstance((Delegate) FakesExtensions.Uncurrify<Decoder,global::System.Byte[],global::System.Int32,global::System.Int32,global::System.Int32,global::System.Int32,System.Boolean>(value), typeof(Decoder), base.Instance, "correctErrors", typeof(bool), typeof(byte[]), typeof(int), typeof(int), typeof(int), typeof(int));
            }
        }
        /// <summary>Sets the shim definition for <see cref="M:global::ZXing.Maxicode.Internal.Decoder.decode(global::ZXing.Common.BitMatrix)" />.</summary>
        public FakesDelegates.Func<BitMatrix, DecoderResult> decodeBitMatrix
        {
            [ShimMethod("decode", 20)]
            set
            {
                // Only the single BitMatrix parameter separates this decode from the overload
                // below, which also takes hints.
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<Decoder,global::ZXing.Common.BitMatrix,global::ZXing.Common.DecoderResult>(value), typeof(Decoder), base.Instance, "decode", typeof(DecoderResult), typeof(BitMatrix));
            }
        }
        /// <summary>Sets the shim definition for <see cref="M:global::ZXing.Maxicode.Internal.Decoder.decode(global::ZXing.Common.BitMatrix,System.Collections.Generic.IDictionary&lt;global::ZXing.DecodeHintType,System.Object&gt;)" />.</summary>
        public FakesDelegates.Func<BitMatrix, System.Collections.Generic.IDictionary<DecodeHintType, object>, DecoderResult> decodeBitMatrixIDictionaryOfDecodeHintTypeObject
        {
            [ShimMethod("decode", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<Decoder,global::ZXing.Common.BitMatrix,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,object>,global::ZXing.Common.DecoderResult>(value), typeof(Decoder), base.Instance, "decode", typeof(DecoderResult), typeof(BitMatrix), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>));
            }
        }
        /// <summary>Provides access to define actions for the shimmed type that will apply to all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim definition for <see cref="M:global::ZXing.Maxicode.Internal.Decoder.correctErrors(System.Byte[],System.Int32,System.Int32,System.Int32,System.Int32)" />.</summary>
            public static FakesDelegates.Func<Decoder, byte[], int, int, int, int, bool> correctErrorsByteArrayInt32Int32Int32Int32
            {
                [ShimMethod("correctErrors", 36)]
                set
                {
                    // The null instance applies this to every Decoder. The delegate takes the
                    // Decoder explicitly, so it is passed without Uncurrify.
                    ShimRuntime.SetShimNonPublicInstance((Delegate) value, typeof(Decoder), null, "correctErrors", typeof(bool), typeof(byte[]), typeof(int), typeof(int), typeof(int), typeof(int));
                }
            }
            /// <summary>Sets the shim definition for <see cref="M:global::ZXing.Maxicode.Internal.Decoder.decode(global::ZXing.Common.BitMatrix)" />.</summary>
            public static FakesDelegates.Func<Decoder, BitMatrix, DecoderResult> decodeBitMatrix
            {
                [ShimMethod("decode", 20)]
                set
                {
                    // Return type DecoderResult and parameter BitMatrix must match the delegate's
                    // last two type arguments.
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(Decoder), null, "decode", typeof(DecoderResult), typeof(BitMatrix));
                }
            }
            /// <summary>Sets the shim definition for <see cref="M:global::ZXing.Maxicode.Internal.Decoder.decode(global::ZXing.Common.BitMatrix,System.Collections.Generic.IDictionary&lt;global::ZXing.DecodeHintType,System.Object&gt;)" />.</summary>
            public static FakesDelegates.Func<Decoder, BitMatrix, System.Collections.Generic.IDictionary<DecodeHintType, object>, DecoderResult> decodeBitMatrixIDictionaryOfDecodeHintTypeObject
            {
                [ShimMethod("decode", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(Decoder), null, "decode", typeof(DecoderResult), typeof(BitMatrix), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>));
                }
            }
        }
    }
}
