using System;
using System.Diagnostics;
using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes.Shims;

namespace ZXing.Datamatrix.Internal.Fakes
{
    /// <summary>Shim wrapper for ZXing.Datamatrix.Internal.Decoder.</summary>
    [ShimClass(typeof(global::ZXing.Datamatrix.Internal.Decoder))]
    [DebuggerNonUserCode]
    [DebuggerDisplay(@"Shim de Decoder")]
    public class ShimDecoder : ShimBase<global::ZXing.Datamatrix.Internal.Decoder>
    {

        /// <summary>Initializes a new instance of the <see cref="ZXing.Datamatrix.Internal.Fakes.ShimDecoder" /> class.</summary>
        public ShimDecoder()
        {
        }

        /// <summary>Initializes a new instance of the <see cref="ZXing.Datamatrix.Internal.Fakes.ShimDecoder" /> class.</summary>
        /// <param name="instance">The instance.</param>
        public ShimDecoder(global::ZXing.Datamatrix.Internal.Decoder instance)
            : base(instance)
        {
        }

        /// <summary>Sets the static behavior.</summary>
        /// <param name="value">The value.</param>
        public static IShimBehavior Behavior
        {
            // Attaching a behavior to the type decides what every unshimmed Decoder member does,
            // for all instances, while a ShimsContext is open.
            set
            {
                ShimBehaviors.AttachToType(typeof(global::ZXing.Datamatrix.Internal.Decoder), value);
            }
        }

        #region Methods and constructors

        /// <summary>Sets the static fake behaviors.</summary>

        public static void BehaveAsCurrent()
        {
            // CurrentProxy lets unshimmed members run the real Decoder code, so a test can replace
            // one method and keep the rest.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the static fake behaviors.</summary>

        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, any member without an explicit shim throws, which exposes calls
            // the test did not plan for.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the behavior of .ctor: Replaces the constructor implementation with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Datamatrix.Internal.Decoder> Constructor
        {
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The null instance and the empty type array bind the delegate to the
                // parameterless constructor of every new Decoder; the delegate receives the object
                // being built.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Decoder), null, ".ctor", typeof(void), new System.Type[0]);
            }
        }

        /// <summary>Sets the behavior of correctErrors(byte[] , int): Replaces the implementation of correctErrors that takes System.Byte[], System.Int32 with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, bool> correctErrorsByteArrayInt32
        {
            [ShimMethod("correctErrors", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // correctErrors is non-public, so only the non-public setter reaches it. The type
                // array must match byte[] and int exactly or no method is bound. Uncurrify adds
                // the Decoder as a hidden first argument, and this.Instance limits the replacement
                // to the wrapped object.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Decoder, byte[], int, bool>(value), typeof(global::ZXing.Datamatrix.Internal.Decoder), this.Instance, "correctErrors", typeof(bool), new System.Type[] { typeof(byte).MakeArrayType(), typeof(int) });
            }
        }

        /// <summary>Sets the behavior of decode(ZXing.Common.BitMatrix): Replaces the implementation of decode that takes ZXing.Common.BitMatrix with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.Common.DecoderResult> decodeBitMatrix
        {
            [ShimMethod("decode", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Both decode overloads share one name, so only the parameter type array, here
                // BitMatrix, selects this overload.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Decoder, global::ZXing.Common.BitMatrix, global::ZXing.Common.DecoderResult>(value), typeof(global::ZXing.Datamatrix.Internal.Decoder), this.Instance, "decode", typeof(ZXing.Common.DecoderResult), new System.Type[] { typeof(ZXing.Common.BitMatrix) });
            }
        }

        /// <summary>Sets the behavior of decode(System.Boolean[][]): Replaces the implementation of decode that takes System.Boolean[][] with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool[][], global::ZXing.Common.DecoderResult> decodeBooleanArrayArray
        {
            [ShimMethod("decode", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The bool[][] type array picks the jagged-array overload; a shim on one decode
                // overload leaves the other unchanged.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Decoder, bool[][], global::ZXing.Common.DecoderResult>(value), typeof(global::ZXing.Datamatrix.Internal.Decoder), this.Instance, "decode", typeof(ZXing.Common.DecoderResult), new System.Type[] { typeof(bool[][]) });
            }
        }
        #endregion

        /// <summary>Exposes static methods. For normal shims, use the enclosing type.</summary>
        public static class AllInstances
        {

            /// <summary>Sets the behavior of correctErrors(byte[] , int): Replaces the implementation of correctErrors that takes System.Byte[], System.Int32 with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Decoder, byte[], int, bool> correctErrorsByteArrayInt32
            {
                [ShimMethod("correctErrors", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // A null instance applies the delegate to every Decoder; its first argument is
                    // the object the call was made on.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Decoder), null, "correctErrors", typeof(bool), new System.Type[] { typeof(byte).MakeArrayType(), typeof(int) });
                }
            }

            /// <summary>Sets the behavior of decode(ZXing.Common.BitMatrix): Replaces the implementation of decode that takes ZXing.Common.BitMatrix with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Decoder, global::ZXing.Common.BitMatrix, global::ZXing.Common.DecoderResult> decodeBitMatrix
            {
                [ShimMethod("decode", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // As with the per-instance shim, only the BitMatrix type array tells this
                    // overload apart from the other decode.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Decoder), null, "decode", typeof(ZXing.Common.DecoderResult), new System.Type[] { typeof(ZXing.Common.BitMatrix) });
                }
            }

            /// <summary>Sets the behavior of decode(System.Boolean[][]): Replaces the implementation of decode that takes System.Boolean[][] with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Decoder, bool[][], global::ZXing.Common.DecoderResult> decodeBooleanArrayArray
            {
                [ShimMethod("decode", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Setting this and the BitMatrix shim are independent; a test faking all
                    // decoding must set both.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Decoder), null, "decode", typeof(ZXing.Common.DecoderResult), new System.Type[] { typeof(bool[][]) });
                }
            }
        }
    }
}
