/*
 * Lets tests replace the AztecCode constructor and the accessors of CodeWords, Layers, Matrix,
 * Size and isCompact with delegates by registering detours with the Fakes shim runtime. Delegates
 * set through the properties of a ShimAztecCode object are bound to the AztecCode that object
 * wraps. The static Constructor property and the members of AllInstances bind one delegate for the
 * whole type. Each registration finds its target by metadata name, return type and parameter
 * types. The Behavior setters decide what AztecCode members do when they have no delegate.
 */
namespace ZXing.Aztec.Internal.Fakes
{
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim type for ZXing.Aztec.Internal.AztecCode</summary>
    [ShimClassAttribute(typeof(global::ZXing.Aztec.Internal.AztecCode))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de AztecCode")]
    public class ShimAztecCode : ShimBase<AztecCode>
    {
        
        /// <summary>
        /// Takes no existing AztecCode; unlike the overload below, it wraps no object passed in by
        /// the caller.
        /// </summary>
        public ShimAztecCode()
        {
        }
        
        /// <summary>
        /// Wraps an existing AztecCode, which the base class exposes as Instance. Per-instance
        /// delegates set afterwards detour only that object, and other AztecCode objects keep their
        /// behavior unless AllInstances is used.
        /// </summary>
        public ShimAztecCode(AztecCode instance) : 
                base(instance)
        {
        }
        
        /// <summary>Sets the default behavior to current proxy.</summary>
        public static void BehaveAsCurrent()
        {
            // The behavior is attached to the AztecCode type through Behavior, so it covers every
            // instance's unshimmed members, not only the object this shim wraps.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the default behavior to NotImplemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented attached, a call to an AztecCode member that has no delegate
            // throws instead of running the real code, so a test fails when it relies on a member
            // it did not shim.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior for all instances.</summary>
        public static IShimBehavior Behavior
        {
            // Write-only: there is no getter, so the behavior now attached cannot be read back
            // here.
            set
            {
                // AttachToType keys the behavior to the AztecCode type itself rather than to any
                // one object.
                ShimBehaviors.AttachToType(typeof(global::ZXing.Aztec.Internal.AztecCode), value);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Func<int> CodeWordsGet
        {
            // The name in the attribute and in the call below is the accessor's metadata name
            // get_CodeWords, not this property's name, because the runtime finds the target by
            // that string.
            [ShimMethodAttribute("get_CodeWords", 20)]
            set
            {
                // Uncurrify adapts the instance-free Func<int> into a delegate that also takes the
                // AztecCode receiver, the shape the runtime calls. Passing Instance limits the
                // detour to the wrapped object, and typeof(int) with an empty Type array pins it
                // to the parameterless int getter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, int>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "get_CodeWords", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Action<int> CodeWordsSetInt32
        {
            // Setter detour: the delegate receives the value being assigned. For example,
            // code.CodeWords = 12 on the wrapped object calls the delegate with 12, and the real
            // setter body does not run.
            [ShimMethodAttribute("set_CodeWords", 20)]
            set
            {
                // A void return type and a single typeof(int) parameter select the one-argument
                // setter, not the getter of the same property.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, int>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "set_CodeWords", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public static FakesDelegates.Action<AztecCode> Constructor
        {
            // Static because a constructor detour cannot be tied to an object that does not exist
            // yet. The delegate gets the newly allocated AztecCode as its only argument and runs
            // in place of the parameterless constructor.
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Null as the instance applies the detour to every AztecCode construction. No
                // Uncurrify is needed because the delegate's single parameter is already the
                // object being built.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Func<int> LayersGet
        {
            // Same pattern as CodeWordsGet, aimed at get_Layers.
            [ShimMethodAttribute("get_Layers", 20)]
            set
            {
                // For example, LayersGet = () => 4 makes Layers return 4 on the wrapped object
                // while other AztecCode objects are untouched.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, int>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "get_Layers", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Action<int> LayersSetInt32
        {
            // Intercepts assignments to Layers on the wrapped object; the delegate receives the
            // assigned int.
            [ShimMethodAttribute("set_Layers", 20)]
            set
            {
                // Matched as a void set_Layers that takes one int.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, int>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "set_Layers", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Func<global::ZXing.Common.BitMatrix> MatrixGet
        {
            // The delegate supplies the BitMatrix that Matrix returns on the wrapped object.
            [ShimMethodAttribute("get_Matrix", 20)]
            set
            {
                // BitMatrix is passed as the return type so that the getter's signature matches.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "get_Matrix", typeof(global::ZXing.Common.BitMatrix), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Action<global::ZXing.Common.BitMatrix> MatrixSetBitMatrix
        {
            // Intercepts assignments to Matrix; the delegate receives the BitMatrix being
            // assigned.
            [ShimMethodAttribute("set_Matrix", 20)]
            set
            {
                // The single BitMatrix entry in the Type array selects the setter overload.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "set_Matrix", typeof(void), new Type[] {
                            typeof(global::ZXing.Common.BitMatrix)});
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Func<int> SizeGet
        {
            // Detours the Size getter on the wrapped object only.
            [ShimMethodAttribute("get_Size", 20)]
            set
            {
                // Same signature shape as the other int getters: int return type and no
                // parameters.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, int>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "get_Size", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Action<int> SizeSetInt32
        {
            // Intercepts assignments to Size; the delegate receives the new int value.
            [ShimMethodAttribute("set_Size", 20)]
            set
            {
                // Registered as a void set_Size taking one int.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, int>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "set_Size", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Func<bool> isCompactGet
        {
            // The name string keeps the lower-case isCompact exactly as it is declared on
            // AztecCode.
            [ShimMethodAttribute("get_isCompact", 20)]
            set
            {
                // bool is both the type argument to Uncurrify and the return type, matching the
                // getter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, bool>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "get_isCompact", typeof(bool), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Action<bool> isCompactSetBoolean
        {
            // Intercepts assignments to isCompact; the delegate receives the bool being assigned.
            [ShimMethodAttribute("set_isCompact", 20)]
            set
            {
                // The one-element Type array holding typeof(bool) selects the setter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<AztecCode, bool>(value), typeof(global::ZXing.Aztec.Internal.AztecCode), Instance, "set_isCompact", typeof(void), new Type[] {
                            typeof(bool)});
            }
        }
        
        /// <summary>Shim wrapper for all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Func<AztecCode, int> CodeWordsGet
            {
                // Type-wide version: the delegate takes the AztecCode receiver as its first
                // argument, so a single delegate can serve every instance and still tell them
                // apart.
                [ShimMethodAttribute("get_CodeWords", 20)]
                set
                {
                    // Null instead of Instance makes the detour apply to all AztecCode objects. No
                    // Uncurrify is needed because the delegate already has the receiver-first
                    // shape.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "get_CodeWords", typeof(int), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Action<AztecCode, int> CodeWordsSetInt32
            {
                // The delegate gets the target object and the assigned value, as in (code, value)
                // => ...
                [ShimMethodAttribute("set_CodeWords", 20)]
                set
                {
                    // Same signature as the per-instance set_CodeWords registration, but with no
                    // instance.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "set_CodeWords", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Func<AztecCode, int> LayersGet
            {
                // Answers Layers for every AztecCode; the receiver is the first argument.
                [ShimMethodAttribute("get_Layers", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "get_Layers", typeof(int), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Action<AztecCode, int> LayersSetInt32
            {
                // Type-wide setter detour for Layers.
                [ShimMethodAttribute("set_Layers", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "set_Layers", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Func<AztecCode, ZXing.Common.BitMatrix> MatrixGet
            {
                // One delegate returns the BitMatrix for every instance's Matrix getter.
                [ShimMethodAttribute("get_Matrix", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "get_Matrix", typeof(global::ZXing.Common.BitMatrix), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Action<AztecCode, ZXing.Common.BitMatrix> MatrixSetBitMatrix
            {
                // Type-wide interception of Matrix assignments, receiving the object and the new
                // BitMatrix.
                [ShimMethodAttribute("set_Matrix", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "set_Matrix", typeof(void), new Type[] {
                                typeof(global::ZXing.Common.BitMatrix)});
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Func<AztecCode, int> SizeGet
            {
                // Type-wide Size getter detour.
                [ShimMethodAttribute("get_Size", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "get_Size", typeof(int), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Action<AztecCode, int> SizeSetInt32
            {
                // Type-wide Size setter detour, receiving the object and the new int.
                [ShimMethodAttribute("set_Size", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "set_Size", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Func<AztecCode, bool> isCompactGet
            {
                // Type-wide isCompact getter detour, using the same lower-case name string.
                [ShimMethodAttribute("get_isCompact", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "get_isCompact", typeof(bool), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Action<AztecCode, bool> isCompactSetBoolean
            {
                // Type-wide isCompact setter detour, receiving the object and the new bool.
                [ShimMethodAttribute("set_isCompact", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.AztecCode), null, "set_isCompact", typeof(void), new Type[] {
                                typeof(bool)});
                }
            }
        }
    }
}
