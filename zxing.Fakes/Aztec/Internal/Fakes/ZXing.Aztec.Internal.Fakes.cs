/*
 * Lets tests replace, at run time, the bodies of methods, constructors and type initializers of
 * the Aztec types Encoder, HighLevelEncoder, SimpleToken and Token. Every shim property is
 * write-only. Assigning a delegate registers it with ShimRuntime under the target type, the member
 * name, and a type list that starts with the return type and then gives the parameter types; name
 * and list together pick the overload. Static properties and those in the AllInstances classes
 * reach every caller, while non-static properties pass base.Instance and reach only the wrapped
 * object. The Behavior setters decide what happens to members with no delegate assigned.
 */
namespace ZXing.Aztec.Internal.Fakes
{
    using System;
    using Microsoft.QualityTools.Testing.Fakes;

    /// <summary>Shim type for ZXing.Aztec.Internal.Encoder</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.Internal.Encoder))]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de Encoder")]
    public sealed class ShimEncoder : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase
    {
        
        /// <summary>
        /// Private, and it wraps no object: Encoder is shimmed only through the static members
        /// below, so code outside this class never creates a ShimEncoder.
        /// </summary>
        private ShimEncoder() : 
                base(typeof(ZXing.Aztec.Internal.Encoder))
        {
        }
        
        /// <summary>Shim bahavior current proxy</summary>
        public static void BehaveAsCurrent()
        {
            // Attaches CurrentProxy to the whole Encoder type through the Behavior setter,
            // covering each Encoder member that has no delegate of its own.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Shim bahavior not supported</summary>
        public static void BehaveAsNotImplemented()
        {
            // Attaches the NotImplemented behavior instead, for Encoder members that have no
            // assigned delegate.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Set-only, so a test cannot read back which behavior is attached.
            set
            {
                // The behavior is keyed on the Encoder type itself, not on any object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ZXing.Aztec.Internal.Encoder), value);
            }
        }
        
        /// <summary>Provides access to shim implementation for method .cctor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // The attribute names the replaced member. Its second argument, 40, pairs with the
            // SetShimNonPublicStatic call below, and the same pairing recurs on every non-public
            // static member in this file, so the attribute and the call must change together.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // Only typeof(void) is listed, because the type initializer returns nothing and
                // takes no parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), ".cctor", typeof(void)
                        // no arguments
                    );
            }
        }
        
        /// <summary>Provides access to shim implementation for method TotalBitsInLayer</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32,System.Boolean,System.Int32> TotalBitsInLayerInt32Boolean
        {
            // Marks the shim for the non-public static TotalBitsInLayer.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("TotalBitsInLayer", 40)]
            set
            {
                // The delegate is Func<Int32,Boolean,Int32>, whose last type argument is the
                // return type. This call instead lists the return type Int32 first, then the
                // parameters Int32 and Boolean. Any other order or type would not match the target
                // method.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "TotalBitsInLayer", typeof(System.Int32), typeof(System.Int32), typeof(System.Boolean));
            }
        }
        
        /// <summary>Provides access to shim implementation for method bitsToWords</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitArray,System.Int32,System.Int32,System.Int32[]> bitsToWordsBitArrayInt32Int32
        {
            // Marks the shim for the non-public static bitsToWords.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("bitsToWords", 40)]
            set
            {
                // Func<BitArray,Int32,Int32,Int32[]> becomes the list Int32[], BitArray, Int32,
                // Int32: the array return type moves from last to first.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "bitsToWords", typeof(System.Int32[]), typeof(ZXing.Common.BitArray), typeof(System.Int32), typeof(System.Int32));
            }
        }
        
        /// <summary>Provides access to shim implementation for method drawBullsEye</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.BitMatrix,System.Int32,System.Int32> drawBullsEyeBitMatrixInt32Int32
        {
            // Marks the shim for drawBullsEye, which has no return value.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("drawBullsEye", 40)]
            set
            {
                // An Action has no return type, so typeof(void) is written in its place, ahead of
                // BitMatrix, Int32 and Int32.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "drawBullsEye", typeof(void), typeof(ZXing.Common.BitMatrix), typeof(System.Int32), typeof(System.Int32));
            }
        }
        
        /// <summary>Provides access to shim implementation for method drawModeMessage</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.BitMatrix,System.Boolean,System.Int32,ZXing.Common.BitArray> drawModeMessageBitMatrixBooleanInt32BitArray
        {
            // Marks the shim for drawModeMessage.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("drawModeMessage", 40)]
            set
            {
                // typeof(void) first, then the four parameters in call order: BitMatrix, Boolean,
                // Int32 and BitArray.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "drawModeMessage", typeof(void), typeof(ZXing.Common.BitMatrix), typeof(System.Boolean), typeof(System.Int32), typeof(ZXing.Common.BitArray));
            }
        }
        
        /// <summary>Provides access to shim implementation for method encode</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Byte[],ZXing.Aztec.Internal.AztecCode> encodeByteArray
        {
            // Here the attribute carries 24, paired with SetShimPublicStatic, unlike the 40 used
            // with the non-public static members.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 24)]
            set
            {
                // encode is public static, so the public-static registration is used. The single
                // Byte[] parameter separates this overload from the three-parameter encode below.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "encode", typeof(ZXing.Aztec.Internal.AztecCode), typeof(System.Byte[]));
            }
        }
        
        /// <summary>Provides access to shim implementation for method encode</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Byte[],System.Int32,System.Int32,ZXing.Aztec.Internal.AztecCode> encodeByteArrayInt32Int32
        {
            // Same attribute as the other encode, since the name alone does not tell the overloads
            // apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 24)]
            set
            {
                // Only the parameter list Byte[], Int32, Int32 tells this overload from the
                // one-parameter encode, so each of the two properties targets its own method.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "encode", typeof(ZXing.Aztec.Internal.AztecCode), typeof(System.Byte[]), typeof(System.Int32), typeof(System.Int32));
            }
        }
        
        /// <summary>Provides access to shim implementation for method generateCheckWords</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitArray,System.Int32,System.Int32,ZXing.Common.BitArray> generateCheckWordsBitArrayInt32Int32
        {
            // Marks the shim for generateCheckWords.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("generateCheckWords", 40)]
            set
            {
                // The list is the returned BitArray, then the parameters BitArray, Int32 and
                // Int32.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "generateCheckWords", typeof(ZXing.Common.BitArray), typeof(ZXing.Common.BitArray), typeof(System.Int32), typeof(System.Int32));
            }
        }
        
        /// <summary>Provides access to shim implementation for method generateModeMessage</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Boolean,System.Int32,System.Int32,ZXing.Common.BitArray> generateModeMessageBooleanInt32Int32
        {
            // Marks the shim for generateModeMessage.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("generateModeMessage", 40)]
            set
            {
                // The returned BitArray leads, followed by Boolean, Int32 and Int32.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "generateModeMessage", typeof(ZXing.Common.BitArray), typeof(System.Boolean), typeof(System.Int32), typeof(System.Int32));
            }
        }
        
        /// <summary>Provides access to shim implementation for method getGF</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32,ZXing.Common.ReedSolomon.GenericGF> getGFInt32
        {
            // Marks the shim for getGF.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getGF", 40)]
            set
            {
                // Registers a replacement taking one Int32 and returning a GenericGF from the
                // ReedSolomon namespace.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "getGF", typeof(ZXing.Common.ReedSolomon.GenericGF), typeof(System.Int32));
            }
        }
        
        /// <summary>Provides access to shim implementation for method stuffBits</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitArray,System.Int32,ZXing.Common.BitArray> stuffBitsBitArrayInt32
        {
            // Marks the shim for stuffBits.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("stuffBits", 40)]
            set
            {
                // BitArray appears twice: first as the return type, then as the first parameter,
                // followed by Int32.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Encoder), "stuffBits", typeof(ZXing.Common.BitArray), typeof(ZXing.Common.BitArray), typeof(System.Int32));
            }
        }
    }
    
    /// <summary>Shim type for ZXing.Aztec.Internal.HighLevelEncoder</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.Internal.HighLevelEncoder))]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de HighLevelEncoder")]
    public class ShimHighLevelEncoder : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.Aztec.Internal.HighLevelEncoder>
    {
        
        /// <summary>
        /// Takes no HighLevelEncoder, so base.Instance is whatever ShimBase's own parameterless
        /// constructor sets up. The encode property registers against that value.
        /// </summary>
        public ShimHighLevelEncoder()
        {
        }
        
        /// <summary>
        /// Wraps an existing HighLevelEncoder. The non-static shim properties then replace methods
        /// for this object alone.
        /// </summary>
        public ShimHighLevelEncoder(ZXing.Aztec.Internal.HighLevelEncoder instance) : 
                base(instance)
        {
        }
        
        /// <summary>Shim bahavior current proxy</summary>
        public static void BehaveAsCurrent()
        {
            // Sets CurrentProxy for all HighLevelEncoder members without a delegate, across every
            // instance.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Shim bahavior not supported</summary>
        public static void BehaveAsNotImplemented()
        {
            // Sets the NotImplemented behavior for all HighLevelEncoder members without a
            // delegate.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only, like the other Behavior properties.
            set
            {
                // Attached to the HighLevelEncoder type, so it is not limited to the instance this
                // shim wraps.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ZXing.Aztec.Internal.HighLevelEncoder), value);
            }
        }
        
        /// <summary>Provides access to shim implementation for method .ctor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Aztec.Internal.HighLevelEncoder,System.Byte[]> ConstructorByteArray
        {
            // 20 pairs with SetShimPublicInstance, as on every public instance member in this
            // file.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The null instance applies this to every HighLevelEncoder built with the Byte[]
                // constructor. The delegate's first argument is the object being constructed and
                // the second is the bytes.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Aztec.Internal.HighLevelEncoder), null, ".ctor", typeof(void), typeof(System.Byte[]));
            }
        }
        
        /// <summary>Provides access to shim implementation for method .cctor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // Marks the shim for the HighLevelEncoder type initializer.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // As for Encoder, the list holds only typeof(void).
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.HighLevelEncoder), ".cctor", typeof(void)
                        // no arguments
                    );
            }
        }
        
        /// <summary>Provides access to shim implementation for method encode</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitArray> encode
        {
            // Marks the per-instance shim for encode.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
            set
            {
                // Uncurrify adapts this delegate, which takes no HighLevelEncoder, to the form
                // with the instance as first parameter that AllInstances.encode passes directly.
                // base.Instance then limits the shim to the wrapped object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.Aztec.Internal.HighLevelEncoder), base.Instance, "encode", typeof(ZXing.Common.BitArray)
                        // no arguments
                    );
            }
        }
        
        /// <summary>Shims instance methods defined in type ZXing.Aztec.Internal.HighLevelEncoder</summary>
        public static class AllInstances
        {
            
            /// <summary>Provides access to shim implementation for method encode</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Aztec.Internal.HighLevelEncoder,ZXing.Common.BitArray> encode
            {
                // Marks the all-instances shim for encode.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
                set
                {
                    // null in place of an object applies the delegate to every HighLevelEncoder.
                    // The delegate receives the instance as its first argument and returns the
                    // BitArray.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Aztec.Internal.HighLevelEncoder), null, "encode", typeof(ZXing.Common.BitArray)
                            // no arguments
                        );
                }
            }
        }
    }
    
    /// <summary>Shim type for ZXing.Aztec.Internal.SimpleToken</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.Internal.SimpleToken))]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de SimpleToken")]
    public class ShimSimpleToken : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.Aztec.Internal.SimpleToken>
    {
        
        /// <summary>
        /// Takes no SimpleToken. Per-instance shims registered through this object use the
        /// base.Instance that ShimBase sets up.
        /// </summary>
        public ShimSimpleToken()
        {
        }
        
        /// <summary>
        /// Binds the per-instance ToString and appendTo shims to this SimpleToken only.
        /// </summary>
        public ShimSimpleToken(ZXing.Aztec.Internal.SimpleToken instance) : 
                base(instance)
        {
        }
        
        /// <summary>Shim bahavior current proxy</summary>
        public static void BehaveAsCurrent()
        {
            // Applies CurrentProxy to SimpleToken members that have no delegate.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Shim bahavior not supported</summary>
        public static void BehaveAsNotImplemented()
        {
            // Applies the NotImplemented behavior to SimpleToken members that have no delegate.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only; the setter attaches to the SimpleToken type.
            set
            {
                // The behavior covers the SimpleToken type as a whole, not one object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ZXing.Aztec.Internal.SimpleToken), value);
            }
        }
        
        /// <summary>Provides access to shim implementation for method .ctor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Aztec.Internal.SimpleToken,ZXing.Aztec.Internal.Token,System.Int32,System.Int32> ConstructorTokenInt32Int32
        {
            // Marks the shim for the public SimpleToken constructor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Covers every construction through the overload taking a Token and two Int32
                // values. The delegate's first argument is the new SimpleToken.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Aztec.Internal.SimpleToken), null, ".ctor", typeof(void), typeof(ZXing.Aztec.Internal.Token), typeof(System.Int32), typeof(System.Int32));
            }
        }
        
        /// <summary>Provides access to shim implementation for method ToString</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> ToString
        {
            // Marks the per-instance ToString shim.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
            set
            {
                // Registered for base.Instance only. String is the sole type listed because
                // ToString takes no parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.Aztec.Internal.SimpleToken), base.Instance, "ToString", typeof(System.String)
                        // no arguments
                    );
            }
        }
        
        /// <summary>Provides access to shim implementation for method appendTo</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.BitArray,System.Byte[]> appendToBitArrayByteArray
        {
            // Marks the per-instance appendTo shim.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("appendTo", 20)]
            set
            {
                // appendTo returns nothing, hence typeof(void) before BitArray and Byte[].
                // Uncurrify adds the instance parameter the registration expects.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.Aztec.Internal.SimpleToken), base.Instance, "appendTo", typeof(void), typeof(ZXing.Common.BitArray), typeof(System.Byte[]));
            }
        }
        
        /// <summary>Shims instance methods defined in type ZXing.Aztec.Internal.SimpleToken</summary>
        public static class AllInstances
        {
            
            /// <summary>Provides access to shim implementation for method ToString</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Aztec.Internal.SimpleToken,System.String> ToString01
            {
                // Exposed as ToString01 but targets the same ToString method as the property
                // above, for every SimpleToken.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
                set
                {
                    // The delegate receives the SimpleToken and returns its string.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Aztec.Internal.SimpleToken), null, "ToString", typeof(System.String)
                            // no arguments
                        );
                }
            }
            
            /// <summary>Provides access to shim implementation for method appendTo</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Aztec.Internal.SimpleToken,ZXing.Common.BitArray,System.Byte[]> appendToBitArrayByteArray
            {
                // Marks the all-instances appendTo shim.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("appendTo", 20)]
                set
                {
                    // Applies to every SimpleToken. The delegate gets the token, then the BitArray
                    // and the Byte[].
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Aztec.Internal.SimpleToken), null, "appendTo", typeof(void), typeof(ZXing.Common.BitArray), typeof(System.Byte[]));
                }
            }
        }
    }
    
    /// <summary>Shim type for ZXing.Aztec.Internal.Token</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.Internal.Token))]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de Token")]
    public class ShimToken : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.Aztec.Internal.Token>
    {
        
        /// <summary>
        /// This is ShimToken's only constructor, so a ShimToken always wraps a given Token.
        /// </summary>
        public ShimToken(ZXing.Aztec.Internal.Token instance) : 
                base(instance)
        {
        }
        
        /// <summary>Shim bahavior current proxy</summary>
        public static void BehaveAsCurrent()
        {
            // Applies CurrentProxy to Token members with no delegate.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Shim bahavior not supported</summary>
        public static void BehaveAsNotImplemented()
        {
            // Applies the NotImplemented behavior to Token members with no delegate.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only behavior setter for Token.
            set
            {
                // Attached to the Token type as a whole.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ZXing.Aztec.Internal.Token), value);
            }
        }
        
        /// <summary>Provides access to shim implementation for method .ctor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Aztec.Internal.Token,ZXing.Aztec.Internal.Token> ConstructorToken
        {
            // 36 pairs with SetShimNonPublicInstance below, the only non-public instance member
            // shimmed in this file.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The Token constructor is non-public, so it is registered as non-public instance.
                // A null instance covers every Token constructed: the delegate receives the new
                // Token, then the previous Token passed in.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.Aztec.Internal.Token), null, ".ctor", typeof(void), typeof(ZXing.Aztec.Internal.Token));
            }
        }
        
        /// <summary>Provides access to shim implementation for method get_Previous</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Aztec.Internal.Token> PreviousGet
        {
            // The Previous property is shimmed through its getter, by the accessor name
            // get_Previous.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Previous", 20)]
            set
            {
                // For the wrapped Token only, the delegate's return value is what Previous yields.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.Aztec.Internal.Token), base.Instance, "get_Previous", typeof(ZXing.Aztec.Internal.Token)
                        // no arguments
                    );
            }
        }
        
        /// <summary>Provides access to shim implementation for method .cctor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // Marks the shim for the Token type initializer.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // No return value and no parameters, so only typeof(void) is listed.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Aztec.Internal.Token), ".cctor", typeof(void)
                        // no arguments
                    );
            }
        }
        
        /// <summary>Provides access to shim implementation for method addBinaryShift</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32,System.Int32,ZXing.Aztec.Internal.Token> addBinaryShiftInt32Int32
        {
            // Marks the per-instance addBinaryShift shim.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("addBinaryShift", 20)]
            set
            {
                // addBinaryShift and add share the types Token, Int32, Int32, so only the member
                // name keeps the two registrations apart.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.Aztec.Internal.Token), base.Instance, "addBinaryShift", typeof(ZXing.Aztec.Internal.Token), typeof(System.Int32), typeof(System.Int32));
            }
        }
        
        /// <summary>Provides access to shim implementation for method add</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32,System.Int32,ZXing.Aztec.Internal.Token> addInt32Int32
        {
            // Marks the per-instance add shim.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add", 20)]
            set
            {
                // Registers add for the wrapped Token. The delegate takes two Int32 values and
                // returns the Token.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.Aztec.Internal.Token), base.Instance, "add", typeof(ZXing.Aztec.Internal.Token), typeof(System.Int32), typeof(System.Int32));
            }
        }
        
        /// <summary>Shims instance methods defined in type ZXing.Aztec.Internal.Token</summary>
        public static class AllInstances
        {
            
            /// <summary>Provides access to shim implementation for method get_Previous</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Aztec.Internal.Token,ZXing.Aztec.Internal.Token> PreviousGet
            {
                // Marks the all-instances get_Previous shim.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Previous", 20)]
                set
                {
                    // Every Token's Previous getter goes to this delegate, which receives the
                    // token it is called on.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Aztec.Internal.Token), null, "get_Previous", typeof(ZXing.Aztec.Internal.Token)
                            // no arguments
                        );
                }
            }
            
            /// <summary>Provides access to shim implementation for method addBinaryShift</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Aztec.Internal.Token,System.Int32,System.Int32,ZXing.Aztec.Internal.Token> addBinaryShiftInt32Int32
            {
                // Marks the all-instances addBinaryShift shim.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("addBinaryShift", 20)]
                set
                {
                    // Applies to all Tokens. The delegate takes the token, then two Int32 values,
                    // and returns a Token.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Aztec.Internal.Token), null, "addBinaryShift", typeof(ZXing.Aztec.Internal.Token), typeof(System.Int32), typeof(System.Int32));
                }
            }
            
            /// <summary>Provides access to shim implementation for method add</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Aztec.Internal.Token,System.Int32,System.Int32,ZXing.Aztec.Internal.Token> addInt32Int32
            {
                // Marks the all-instances add shim.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add", 20)]
                set
                {
                    // Same shape as addBinaryShift above, told apart only by the name add.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Aztec.Internal.Token), null, "add", typeof(ZXing.Aztec.Internal.Token), typeof(System.Int32), typeof(System.Int32));
                }
            }
        }
    }
}
