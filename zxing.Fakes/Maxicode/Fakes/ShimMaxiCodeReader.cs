using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing.Common;
namespace ZXing.Maxicode.Fakes
{
    /// <summary>Shim type for <see cref="T:global::ZXing.Maxicode.MaxiCodeReader" />.</summary>
    [DebuggerNonUserCode, DebuggerDisplay("Shim de MaxiCodeReader"), ShimClass(typeof(MaxiCodeReader))]
    public class ShimMaxiCodeReader : ShimBase<MaxiCodeReader>
    {
        /// <summary>Default constructor.</summary>
        public ShimMaxiCodeReader() { }
        /// <summary>Creates a shim object that will shim the instance passed in.</summary>
        /// <param name="instance">Instance to be shimmed by the shim object.</param>
        public ShimMaxiCodeReader(MaxiCodeReader instance) : base(instance) { }
        /// <summary>Sets the current shim proxy as the shim behavior for the static type </summary>
        public static void BehaveAsCurrent()
        {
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
                // The behavior is attached by type, so it covers every MaxiCodeReader and its
                // static members.
                ShimBehaviors.AttachToType(typeof(MaxiCodeReader), value);
            }
        }
        /// <summary>Binds the shim to the <paramref name="target" /> instance.</summary>
        /// <param name="target">Object implementing all of the members of the shimmed type.</param>
        /// <returns>The current shim instance.</returns>
        public ShimMaxiCodeReader Bind(Reader target)
        {
            // Null is rejected before anything is bound, so the shim is left unchanged on failure.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            // Binds the Reader members to the target's implementations. Returning this allows
            // chaining.
            ShimRuntime.Bind<MaxiCodeReader, ShimMaxiCodeReader, Reader>(this, target);
            return this;
        }
        /// <summary>Sets the constructor shim for the shimmed type <see cref="T:global::ZXing.Maxicode.MaxiCodeReader" />.</summary>
        public static FakesDelegates.Action<MaxiCodeReader> Constructor
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The null instance makes this replace the parameterless constructor for every
                // MaxiCodeReader. The delegate receives the new object.
                ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(MaxiCodeReader), null, ".ctor", typeof(void));
            }
        }
        /// <summary>Sets the static constructor shim for the shimmed type <see cref="T:global::ZXing.Maxicode.MaxiCodeReader" />.</summary>
        public static FakesDelegates.Action StaticConstructor
        {
            // 40 pairs with SetShimNonPublicStatic below, and the public instance setters use 20.
            [ShimMethod(".cctor", 40)]
            set
            {
                // A static constructor runs at most once per application domain. This shim can
                // only take effect if it is set before MaxiCodeReader is first touched.
                ShimRuntime.SetShimNonPublicStatic((Delegate) value, typeof(MaxiCodeReader), ".cctor", typeof(void));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public FakesDelegates.Func<BinaryBitmap, Result> decodeBinaryBitmap
        {
            [ShimMethod("decode", 20)]
            set
            {
                // Uncurrify adds the reader as the first parameter so the delegate applies to
                // base.Instance only.
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<MaxiCodeReader,global::ZXing.BinaryBitmap,global::ZXing.Result>(value), typeof(MaxiCodeReader), base.Instance, "decode", typeof(Result), typeof(BinaryBitmap));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public FakesDelegates.Func<BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
        {
            [ShimMethod("decode", 20)]
            set
            {
                // The IDictionary type is what separates this overload from the one-argument
                // decode with the same name.
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<MaxiCodeReader,global::ZXing.BinaryBitmap,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,object>,global::ZXing.Result>(value), typeof(MaxiCodeReader), base.Instance, "decode", typeof(Result), typeof(BinaryBitmap), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public static FakesDelegates.Func<BitMatrix, BitMatrix> extractPureBitsBitMatrix
        {
            [ShimMethod("extractPureBits", 40)]
            set
            {
                // Static, so there is no instance and no Uncurrify. The first typeof(BitMatrix) is
                // the return type and the second is the only parameter.
                ShimRuntime.SetShimNonPublicStatic((Delegate) value, typeof(MaxiCodeReader), "extractPureBits", typeof(BitMatrix), typeof(BitMatrix));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public FakesDelegates.Action reset
        {
            [ShimMethod("reset", 20)]
            set
            {
                // typeof(void) with no parameter types selects the parameterless reset.
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<MaxiCodeReader>(value), typeof(MaxiCodeReader), base.Instance, "reset", typeof(void));
            }
        }
        /// <summary>Provides access to define actions for the shimmed type that will apply to all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim definition for .</summary>
            public static FakesDelegates.Func<MaxiCodeReader, BinaryBitmap, Result> decodeBinaryBitmap
            {
                [ShimMethod("decode", 20)]
                set
                {
                    // The null instance covers every MaxiCodeReader. The delegate receives the
                    // reader first, so it is registered unchanged.
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(MaxiCodeReader), null, "decode", typeof(Result), typeof(BinaryBitmap));
                }
            }
            /// <summary>Sets the shim definition for .</summary>
            public static FakesDelegates.Func<MaxiCodeReader, BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
            {
                [ShimMethod("decode", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(MaxiCodeReader), null, "decode", typeof(Result), typeof(BinaryBitmap), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>));
                }
            }
            /// <summary>Sets the shim definition for .</summary>
            public static FakesDelegates.Action<MaxiCodeReader> reset
            {
                [ShimMethod("reset", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(MaxiCodeReader), null, "reset", typeof(void));
                }
            }
        }
    }
}
