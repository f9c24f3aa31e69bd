/*
 * Lets a test detour the QR Decoder type: its public constructor, the non-public correctErrors
 * step and the two public decode overloads, one taking a BitMatrix and one a bool[][] image, each
 * with a hints dictionary. Each setter hands its delegate to ShimRuntime with the method name,
 * return type and parameter types. Only the first parameter type separates the two decode
 * overloads. Setters on a ShimDecoder object affect only the wrapped decoder. The static
 * Constructor and the AllInstances members pass a null instance and affect every Decoder. The
 * Behavior members attach a fallback for unshimmed members to the Decoder type.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace ZXing.QrCode.Internal.Fakes
{
    /// <summary>
    /// Shim type for ZXing.QrCode.Internal.Decoder
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.QrCode.Internal.Decoder))]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de Decoder")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class ShimDecoder : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.QrCode.Internal.Decoder>
    {
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimDecoder"/> class.
        /// </summary>
        public ShimDecoder() : 
                base()
        {
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimDecoder"/> class.
        /// </summary>
        /// <param name="instance">An instance to clone.</param>
        public ShimDecoder(global::ZXing.QrCode.Internal.Decoder instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Sets the current behavior of Decoder
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Goes through the write-only Behavior setter, so the setting belongs to the Decoder
            // type, not to this shim object.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets the fall-through-and-throw NotImplementedException behavior of Decoder
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Makes a Decoder member that a test left unshimmed fail immediately rather than
            // decode for real.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Sets the behavior of Decoder for the current thread
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Setter only; the attached behaviour cannot be read back here.
            set
            {
                // AttachToType records the behaviour once for the Decoder type, and every
                // ShimDecoder shares it.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.Decoder), value);
            }
        }
        
        /// <summary>
        /// Sets the shim of Decoder.Constructor()
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.Decoder> Constructor
        {
            // Public binding flags match the public parameterless constructor that this setter
            // targets.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // A null instance detours construction of every Decoder. typeof(void) with no
                // parameter types selects the parameterless constructor, and the Action receives
                // the new decoder.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.Decoder), null, ".ctor", typeof(void));
            }
        }
        
        /// <summary>
        /// Sets the shim of Decoder.correctErrors(Byte[] codewordBytes, Int32 numDataCodewords)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, bool> correctErrorsByteArrayInt32
        {
            // NonPublic in the flags matches the SetShimNonPublicInstance call, because
            // correctErrors is not a public member.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("correctErrors", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)]
            set
            {
                // Uncurrify puts the Decoder receiver in front of the byte[] and int arguments.
                // typeof(bool) is the return type, and byte[] then int select the overload taking
                // codewordBytes and numDataCodewords.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.Decoder, byte[], int, bool>(), typeof(global::ZXing.QrCode.Internal.Decoder), ((global::ZXing.QrCode.Internal.Decoder)(this.Instance)), "correctErrors", typeof(bool), typeof(byte[]), typeof(int));
            }
        }
        
        /// <summary>
        /// Sets the shim of Decoder.decode(ZXing.Common.BitMatrix bits, IDictionary`2 hints)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DecoderResult> decodeBitMatrixIDictionaryOfDecodeHintTypeObject
        {
            // This is the BitMatrix overload of decode; the bool[][] overload below has its own
            // setter and is unaffected.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // The return type is DecoderResult, and the parameter types BitMatrix then
                // IDictionary<DecodeHintType, object> identify this overload among the methods
                // named "decode".
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.Decoder, global::ZXing.Common.BitMatrix, System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DecoderResult>(), typeof(global::ZXing.QrCode.Internal.Decoder), ((global::ZXing.QrCode.Internal.Decoder)(this.Instance)), "decode", typeof(global::ZXing.Common.DecoderResult), typeof(global::ZXing.Common.BitMatrix), typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
            }
        }
        
        /// <summary>
        /// Sets the shim of Decoder.decode(Boolean[][] image, IDictionary`2 hints)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool[][], System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DecoderResult> decodeBooleanArrayArrayIDictionaryOfDecodeHintTypeObject
        {
            // This targets the decode overload that takes a bool[][] image instead of a BitMatrix.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // Same name and return type as the BitMatrix setter; only the typeof(bool[][])
                // parameter type makes the runtime bind the other overload.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.Decoder, bool[][], System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DecoderResult>(), typeof(global::ZXing.QrCode.Internal.Decoder), ((global::ZXing.QrCode.Internal.Decoder)(this.Instance)), "decode", typeof(global::ZXing.Common.DecoderResult), typeof(bool[][]), typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
            }
        }
        
        /// <summary>
        /// Defines shims for all instances of Decoder
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// The delegate receives the Decoder, codeword bytes and data-codeword count for every
            /// instance, and is passed through without Uncurrify.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Decoder, byte[], int, bool> correctErrorsByteArrayInt32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("correctErrors", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)]
                set
                {
                    // Type-wide, non-public registration with the same types as the per-instance
                    // correctErrors setter.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.QrCode.Internal.Decoder), null, "correctErrors", typeof(bool), typeof(byte[]), typeof(int));
                }
            }
            
            /// <summary>
            /// The first delegate argument identifies which Decoder was called, then the BitMatrix
            /// and hints follow.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Decoder, global::ZXing.Common.BitMatrix, System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DecoderResult> decodeBitMatrixIDictionaryOfDecodeHintTypeObject
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // Null instance: all Decoders have this decode overload replaced.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.Decoder), null, "decode", typeof(global::ZXing.Common.DecoderResult), typeof(global::ZXing.Common.BitMatrix), typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
                }
            }
            
            /// <summary>
            /// Type-wide counterpart for the bool[][] overload; the delegate gets the decoder, the
            /// image and the hints.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Decoder, bool[][], System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Common.DecoderResult> decodeBooleanArrayArrayIDictionaryOfDecodeHintTypeObject
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // The typeof(bool[][]) parameter type keeps this registration apart from the
                    // BitMatrix overload above.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.Decoder), null, "decode", typeof(global::ZXing.Common.DecoderResult), typeof(bool[][]), typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
                }
            }
        }
    }
}
