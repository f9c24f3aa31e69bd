/*
 * Lets tests under a Fakes shims context swap the encode method of ReedSolomonEncoder, and its
 * constructor that takes a GenericGF, for delegates. The encode setter on a shim object affects
 * only its bound Instance. The AllInstances version and the constructor setter pass null and so
 * reach every encoder. Members left without a delegate follow whatever type-wide behavior is set
 * through Behavior.
 */
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Instances;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using System;
using System.Diagnostics;
namespace ZXing.Common.ReedSolomon.Fakes
{
    /// <summary>
    /// Shim class for ZXing.Common.ReedSolomon.ReedSolomonEncoder
    /// </summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de ReedSolomonEncoder")]
    [ShimClass(typeof(ReedSolomonEncoder))]
    public class ShimReedSolomonEncoder : ShimBase<ReedSolomonEncoder>
    {
        public ShimReedSolomonEncoder()
        {
        }
        /// <summary>
        /// Binds the shim to an existing encoder, so encodeInt32ArrayInt32 redirects only that
        /// encoder's calls.
        /// </summary>
        public ShimReedSolomonEncoder(ReedSolomonEncoder instance)
            : base(instance)
        {
        }
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }
        public static void BehaveAsNotImplemented()
        {
            // Unshimmed encoder members then throw rather than run real code, so a test sees any
            // call it did not stub.
            Behavior = ShimBehaviors.NotImplemented;
        }
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(ReedSolomonEncoder), value);
            }
        }
        public FakesDelegates.Action<int[], int> encodeInt32ArrayInt32
        {
            [ShimMethod("encode", 20)]
            set
            {
                // The void return comes first in the signature list, then the int[] and int
                // parameters. Any change the real encode would make to the array happens only if
                // the delegate does it itself.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ReedSolomonEncoder, int[], int>(value), typeof(ReedSolomonEncoder), Instance, "encode", typeof(void), typeof(int[]), typeof(int));
            }
        }
        public static FakesDelegates.Action<ReedSolomonEncoder, GenericGF> ConstructorGenericGF
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // Intercepts construction with a GenericGF argument; the delegate receives the new
                // encoder and the field argument in place of the real constructor body.
                ShimRuntime.SetShimPublicInstance(value, typeof(ReedSolomonEncoder), null, ".ctor", typeof(void), typeof(GenericGF));
            }
        }
        public static class AllInstances
        {
            public static FakesDelegates.Action<ReedSolomonEncoder, int[], int> encodeInt32ArrayInt32
            {
                [ShimMethod("encode", 20)]
                set
                {
                    // Same target as the instance property, but the delegate takes the encoder as
                    // its first argument, so one delegate covers encode calls on every object.
                    ShimRuntime.SetShimPublicInstance(value, typeof(ReedSolomonEncoder), null, "encode", typeof(void), typeof(int[]), typeof(int));
                }
            }
        }
    }
}
