/*
 * Lets tests detour BinaryShiftToken's three-argument constructor, its ToString method and its
 * appendTo method. Per-instance properties use Uncurrify to bind instance-free delegates to the
 * wrapped Instance. The AllInstances members and the constructor property register receiver-first
 * delegates with a null instance, so they cover every BinaryShiftToken.
 */
namespace ZXing.Aztec.Internal.Fakes
{
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim type for ZXing.Aztec.Internal.BinaryShiftToken</summary>
    [ShimClassAttribute(typeof(global::ZXing.Aztec.Internal.BinaryShiftToken))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de BinaryShiftToken")]
    public class ShimBinaryShiftToken : ShimBase<BinaryShiftToken>
    {
        
        public ShimBinaryShiftToken()
        {
        }
        
        /// <summary>
        /// Wraps an existing BinaryShiftToken so that the ToString and appendTo delegates below
        /// apply to that object only.
        /// </summary>
        public ShimBinaryShiftToken(BinaryShiftToken instance) : 
                base(instance)
        {
        }
        
        /// <summary>Sets the default behavior to current proxy.</summary>
        public static void BehaveAsCurrent()
        {
            // Makes CurrentProxy the fallback for BinaryShiftToken members that have no delegate.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the default behavior to NotImplemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Unshimmed BinaryShiftToken members then throw instead of running their real code.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior for all instances.</summary>
        public static IShimBehavior Behavior
        {
            set
            {
                // Keyed to the BinaryShiftToken type, so the behavior covers all instances.
                ShimBehaviors.AttachToType(typeof(global::ZXing.Aztec.Internal.BinaryShiftToken), value);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public static FakesDelegates.Action<BinaryShiftToken, Token, int, int> ConstructorTokenInt32Int32
        {
            // The delegate receives the token being built, then the Token, int and int constructor
            // arguments, in the order of the Type array below.
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Token, int, int is the parameter list that selects the constructor overload.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.BinaryShiftToken), null, ".ctor", typeof(void), new Type[] {
                            typeof(global::ZXing.Aztec.Internal.Token),
                            typeof(int),
                            typeof(int)});
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Func<string> ToString
        {
            // The delegate supplies the string that ToString returns on the wrapped token.
            [ShimMethodAttribute("ToString", 20)]
            set
            {
                // The empty Type array with a string return type selects the parameterless
                // ToString.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryShiftToken, string>(value), typeof(global::ZXing.Aztec.Internal.BinaryShiftToken), Instance, "ToString", typeof(string), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate.</summary>
        public FakesDelegates.Action<ZXing.Common.BitArray, byte[]> appendToBitArrayByteArray
        {
            // Detours appendTo on the wrapped token: the delegate receives the BitArray and byte
            // array, and no bits are appended unless the delegate appends them itself.
            [ShimMethodAttribute("appendTo", 20)]
            set
            {
                // Uncurrify with two type arguments puts the receiver ahead of both the BitArray
                // and the byte[] parameters.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BinaryShiftToken, ZXing.Common.BitArray, byte[]>(value), typeof(global::ZXing.Aztec.Internal.BinaryShiftToken), Instance, "appendTo", typeof(void), new Type[] {
                            typeof(ZXing.Common.BitArray),
                            typeof(byte[])});
            }
        }
        
        /// <summary>Shim wrapper for all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Func<BinaryShiftToken, string> ToString01
            {
                // The property is named ToString01, yet it registers against the string
                // "ToString", because the runtime matches the target by that string and not by the
                // property name.
                [ShimMethodAttribute("ToString", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.BinaryShiftToken), null, "ToString", typeof(string), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate.</summary>
            public static FakesDelegates.Action<BinaryShiftToken, ZXing.Common.BitArray, byte[]> appendToBitArrayByteArray
            {
                // Type-wide appendTo detour whose delegate receives the token, the BitArray and
                // the byte array.
                [ShimMethodAttribute("appendTo", 20)]
                set
                {
                    // Null instance and the same two-parameter signature as the per-instance
                    // registration.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.BinaryShiftToken), null, "appendTo", typeof(void), new Type[] {
                                typeof(ZXing.Common.BitArray),
                                typeof(byte[])});
                }
            }
        }
    }
}
