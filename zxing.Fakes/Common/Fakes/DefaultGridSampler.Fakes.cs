/*
 * Redirects members of ZXing.Common.DefaultGridSampler to delegates supplied by a test, through
 * the Microsoft Fakes shim runtime. The static Behavior and Constructor setters apply to the whole
 * type. The one instance property binds a delegate to base.Instance after Uncurrify, and the
 * nested AllInstances properties register with a null instance. Two sampleGrid overloads are
 * shimmed, told apart only by the parameter Type arrays passed to ShimRuntime, and only the
 * four-argument overload has a per-instance form.
 */
namespace ZXing.Common.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Diagnostics;
    using System.Reflection;
    
    
    /// <summary>Shim type for <see cref="T:ZXing.Common.DefaultGridSampler" /></summary>
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de DefaultGridSampler")]
    [ShimClass(typeof(global::ZXing.Common.DefaultGridSampler))]
    public class ShimDefaultGridSampler : ShimBase<global::ZXing.Common.DefaultGridSampler>
    {
        /// <summary>Initializes a new shim</summary>
        public ShimDefaultGridSampler()
        {
        }
        
        /// <summary>Initializes a new shim for the given instance</summary>
        public ShimDefaultGridSampler(global::ZXing.Common.DefaultGridSampler instance) : base(instance)
        {
        }
        
        /// <summary>Sets the shim behavior for the shimmed type.</summary>
        public static IShimBehavior Behavior
        {
            set
            {
                // Attaches the behavior to typeof(DefaultGridSampler), so it governs sampleGrid
                // overloads and other members that have no delegate registered.
                ShimBehaviors.AttachToType(typeof(global::ZXing.Common.DefaultGridSampler), value);
            }
        }
        
        /// <summary>Sets the shim behavior to CurrentBehavior</summary>
        public static void BehaveAsCurrent()
        {
            // Same effect as assigning ShimBehaviors.CurrentProxy to Behavior.
            ShimDefaultGridSampler.Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the shim behavior to NotImplemented</summary>
        public static void BehaveAsNotImplemented()
        {
            // Afterwards, a DefaultGridSampler member without a delegate reports itself as not
            // implemented instead of running its real code.
            ShimDefaultGridSampler.Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the constructor behaviour for shim <see cref="P:ZXing.Common.Fakes.ShimDefaultGridSampler.Constructor" /></summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DefaultGridSampler> Constructor
        {
            // Replaces the public parameterless constructor for every DefaultGridSampler. The
            // delegate receives the new object, and the real constructor body does not run.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DefaultGridSampler), null, ".ctor", typeof (void), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method <see cref="!:ShimDefaultGridSampler.sampleGrid(BitMatrix, Int32, Int32, PerspectiveTransform)" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, System.Int32, System.Int32, global::ZXing.Common.PerspectiveTransform, global::ZXing.Common.BitMatrix> sampleGridBitMatrixInt32Int32PerspectiveTransform
        {
            // Per-instance shim for the four-argument sampleGrid. The Func takes the source
            // BitMatrix, two ints and a PerspectiveTransform, and returns the BitMatrix the caller
            // receives, so a test can return a prepared matrix without any sampling taking place.
            [ShimMethod("sampleGrid", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Uncurrify adds the DefaultGridSampler receiver in front, giving six type
                // arguments: receiver, BitMatrix, int, int, PerspectiveTransform and the result.
                // The four-entry Type array is what separates this overload from the
                // nineteen-parameter one.
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DefaultGridSampler, global::ZXing.Common.BitMatrix, System.Int32, System.Int32, global::ZXing.Common.PerspectiveTransform, global::ZXing.Common.BitMatrix>(value))), typeof (global::ZXing.Common.DefaultGridSampler), ((object)(base.Instance)), "sampleGrid", typeof (ZXing.Common.BitMatrix), new Type[] {
                        typeof (ZXing.Common.BitMatrix),
                        typeof (int),
                        typeof (int),
                        typeof (ZXing.Common.PerspectiveTransform)});
            }
        }
        
        /// <summary>Type for <see cref="T:ZXing.Common.DefaultGridSampler" /></summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim for method <see cref="!:ShimDefaultGridSampler.AllInstances.sampleGrid(BitMatrix, Int32, Int32, PerspectiveTransform)" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DefaultGridSampler, global::ZXing.Common.BitMatrix, System.Int32, System.Int32, global::ZXing.Common.PerspectiveTransform, global::ZXing.Common.BitMatrix> sampleGridBitMatrixInt32Int32PerspectiveTransform
            {
                // Type-wide form of the same overload; the receiver is the Func's first parameter
                // instead of being fixed by base.Instance.
                [ShimMethod("sampleGrid", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DefaultGridSampler), null, "sampleGrid", typeof (ZXing.Common.BitMatrix), new Type[] {
                            typeof (ZXing.Common.BitMatrix),
                            typeof (int),
                            typeof (int),
                            typeof (ZXing.Common.PerspectiveTransform)});
                }
            }
            
            /// <summary>Sets the shim for method <see cref="!:ShimDefaultGridSampler.AllInstances.sampleGrid(BitMatrix, Int32, Int32, Single, Single, Single, Single, Single, Single, Single, Single, Single, Single, Single, Single, Single, Single, Single, Single)" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.Delegates.ZxingDelegates.Func21<global::ZXing.Common.DefaultGridSampler, global::ZXing.Common.BitMatrix, System.Int32, System.Int32, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, System.Single, global::ZXing.Common.BitMatrix> sampleGridBitMatrixInt32Int32SingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingle
            {
                // This overload has only a type-wide form. Func21 carries 21 type arguments: the
                // DefaultGridSampler receiver, the BitMatrix, two ints and sixteen floats as
                // inputs, then BitMatrix as the result. It comes from ZxingDelegates rather than
                // FakesDelegates.
                [ShimMethod("sampleGrid", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The Type array lists 19 parameters: BitMatrix, int, int, then sixteen
                    // floats. The floats can be told apart only by position, so the delegate must
                    // read its arguments in the real method's declared order.
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DefaultGridSampler), null, "sampleGrid", typeof (ZXing.Common.BitMatrix), new Type[] {
                            typeof (ZXing.Common.BitMatrix),
                            typeof (int),
                            typeof (int),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float),
                            typeof (float)});
                }
            }
        }
    }
}
