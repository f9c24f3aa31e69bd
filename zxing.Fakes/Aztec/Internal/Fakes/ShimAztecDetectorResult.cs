/*
 * Lets tests detour AztecDetectorResult's five-argument constructor and the accessors of Compact,
 * NbDatablocks and NbLayers. Getters are registered with SetShimPublicInstance, while each setter
 * goes through SetShimNonPublicInstance, since those setters are not public on the target.
 * Delegates set through a ShimAztecDetectorResult object affect only the wrapped Instance. The
 * static constructor property and AllInstances register with a null instance, so they affect the
 * whole type.
 */
namespace ZXing.Aztec.Internal.Fakes
{
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim type for ZXing.Aztec.Internal.AztecDetectorResult</summary>
    [ShimClassAttribute(typeof(global::ZXing.Aztec.Internal.AztecDetectorResult))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de AztecDetectorResult")]
    public class ShimAztecDetectorResult : ShimBase<AztecDetectorResult>
    {
        
        /// <summary>
        /// Takes no existing AztecDetectorResult to wrap.
        /// </summary>
        public ShimAztecDetectorResult()
        {
        }
        
        /// <summary>
        /// Wraps an existing AztecDetectorResult, so that the per-instance delegates below target
        /// only that object.
        /// </summary>
        public ShimAztecDetectorResult(AztecDetectorResult instance) : 
                base(instance)
        {
        }
        
        /// <summary>Sets the default behavior to current proxy.</summary>
        public static void BehaveAsCurrent()
        {
            // Attaches CurrentProxy to the AztecDetectorResult type as the fallback for members
            // that have no delegate.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the default behavior to NotImplemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Unshimmed AztecDetectorResult members then throw instead of running their real code.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior for all instances.</summary>
        public static IShimBehavior Behavior
        {
            // Write-only and type-wide: the value cannot be read back through this property.
            set
            {
                // The behavior is keyed to the AztecDetectorResult type, not to this shim's
                // Instance.
                ShimBehaviors.AttachToType(typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), value);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Func<bool> CompactGet
        {
            // The delegate supplies the bool that Compact returns on the wrapped object.
            [ShimMethodAttribute("get_Compact", 20)]
            set
            {
                // Uncurrify adds the AztecDetectorResult receiver in front of the instance-free
                // Func<bool>, and Instance confines the detour to that object.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecDetectorResult, bool>(value), typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), Instance, "get_Compact", typeof(bool), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Action<bool> CompactSetBoolean
        {
            // Unlike the getter, this setter is registered as a non-public accessor. Tests cannot
            // call it directly, but the delegate intercepts the calls that AztecDetectorResult's
            // own code makes to it.
            [ShimMethodAttribute("set_Compact", 36)]
            set
            {
                // SetShimNonPublicInstance is required here because set_Compact is not public; the
                // signature is still void with one bool parameter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<AztecDetectorResult, bool>(value), typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), Instance, "set_Compact", typeof(void), new Type[] {
                            typeof(bool)});
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public static FakesDelegates.Action<AztecDetectorResult, global::ZXing.Common.BitMatrix, ZXing.ResultPoint[], bool, int, int> ConstructorBitMatrixResultPointArrayBooleanInt32Int32
        {
            // The delegate's parameters are the object under construction followed by the
            // BitMatrix, ResultPoint array, bool, int and int constructor arguments, in that
            // order.
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                // This five-entry Type array is what picks the constructor overload, so its order
                // must match the delegate's argument order above.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), null, ".ctor", typeof(void), new Type[] {
                            typeof(global::ZXing.Common.BitMatrix),
                            typeof(global::ZXing.ResultPoint[]),
                            typeof(bool),
                            typeof(int),
                            typeof(int)});
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Func<int> NbDatablocksGet
        {
            // The delegate supplies the int that NbDatablocks returns on the wrapped object.
            [ShimMethodAttribute("get_NbDatablocks", 20)]
            set
            {
                // Public getter: int return type and no parameters.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecDetectorResult, int>(value), typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), Instance, "get_NbDatablocks", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Action<int> NbDatablocksSetInt32
        {
            // Intercepts internal writes to NbDatablocks; the delegate receives the new int.
            [ShimMethodAttribute("set_NbDatablocks", 36)]
            set
            {
                // Registered through the non-public path because set_NbDatablocks is not public.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<AztecDetectorResult, int>(value), typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), Instance, "set_NbDatablocks", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Func<int> NbLayersGet
        {
            // The delegate supplies the int that NbLayers returns on the wrapped object.
            [ShimMethodAttribute("get_NbLayers", 20)]
            set
            {
                // Same shape as NbDatablocksGet, aimed at get_NbLayers.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecDetectorResult, int>(value), typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), Instance, "get_NbLayers", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Action<int> NbLayersSetInt32
        {
            // Intercepts writes to NbLayers made by the type's own code.
            [ShimMethodAttribute("set_NbLayers", 36)]
            set
            {
                // set_NbLayers is not public, so it is registered through
                // SetShimNonPublicInstance.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<AztecDetectorResult, int>(value), typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), Instance, "set_NbLayers", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>Shim wrapper for all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Func<AztecDetectorResult, bool> CompactGet
            {
                // Type-wide Compact getter; the receiver arrives as the first argument.
                [ShimMethodAttribute("get_Compact", 20)]
                set
                {
                    // Null instance makes the detour apply to every AztecDetectorResult.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), null, "get_Compact", typeof(bool), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Action<AztecDetectorResult, bool> CompactSetBoolean
            {
                // Type-wide detour of the non-public Compact setter.
                [ShimMethodAttribute("set_Compact", 36)]
                set
                {
                    // The non-public registration is used even though no Instance is given.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), null, "set_Compact", typeof(void), new Type[] {
                                typeof(bool)});
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Func<AztecDetectorResult, int> NbDatablocksGet
            {
                // Type-wide NbDatablocks getter detour.
                [ShimMethodAttribute("get_NbDatablocks", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), null, "get_NbDatablocks", typeof(int), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Action<AztecDetectorResult, int> NbDatablocksSetInt32
            {
                // Type-wide detour of the non-public NbDatablocks setter, receiving the object and
                // the new value.
                [ShimMethodAttribute("set_NbDatablocks", 36)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), null, "set_NbDatablocks", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Func<AztecDetectorResult, int> NbLayersGet
            {
                // Type-wide NbLayers getter detour.
                [ShimMethodAttribute("get_NbLayers", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), null, "get_NbLayers", typeof(int), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Action<AztecDetectorResult, int> NbLayersSetInt32
            {
                // Type-wide detour of the non-public NbLayers setter.
                [ShimMethodAttribute("set_NbLayers", 36)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecDetectorResult), null, "set_NbLayers", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
        }
    }
}
