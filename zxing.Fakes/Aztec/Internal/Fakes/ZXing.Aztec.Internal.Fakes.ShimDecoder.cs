using System;
using Microsoft.QualityTools.Testing.Fakes;
using ZXing.Common;
namespace ZXing.Aztec.Internal.Fakes
{
    /// <summary>Shim for ZXing.Aztec.Internal.Decoder.</summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [System.Diagnostics.DebuggerDisplay("Shim de Decoder")]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.Internal.Decoder))]
    public class ShimDecoder : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Aztec.Internal.Decoder>
    {
        /// <summary>Constructor.</summary>
        public ShimDecoder()
        {
        }

        /// <summary>Constructor.</summary>
        public ShimDecoder(global::ZXing.Aztec.Internal.Decoder instance) : base(instance)
        {
        }

        /// <summary>Behavior.</summary>
        public static void BehaveAsCurrent()
        {
            // This attaches a proxy to the current ShimBehaviors setting. Decoder members without
            // a delegate then follow whatever global behaviour is in force when they are called.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Behavior.</summary>
        public static void BehaveAsNotImplemented()
        {
            // After this, any Decoder member without a delegate throws instead of running the real
            // code.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Shim Behavior.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior { set { Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Aztec.Internal.Decoder), value); } }

        /// <summary>Sets the shim for instance constructor<br /><code>Decoder()</code>.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.Internal.Decoder> Constructor 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // This replaces the body of the parameterless constructor for every new Decoder;
                // the null instance means no single object is targeted. The delegate receives the
                // object after it is allocated.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Decoder), null, ".ctor", typeof(void), new System.Type[] { }); 
            }
        }

        /// <summary>Sets the shim for type constructor<br /><code>Decoder()</code>.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // A type constructor is never public, so it is registered as non-public static
                // with no parameters. The delegate runs in place of the type initializer.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Decoder), ".cctor", typeof(void), new System.Type[] { }); 
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>bool[] Decoder.correctBits(bool[])</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.correctBitsBooleanArray =
        /// (rawbits) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool[], bool[]> correctBitsBooleanArray 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("correctBits", 36)]
            set
            {
                // Instance shims are written without the receiver, and Uncurrify turns the
                // delegate into one whose first parameter is the Decoder, which is the form the
                // runtime calls. Passing Instance limits the detour to the object this shim wraps,
                // so every other Decoder keeps running the real correctBits.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Decoder, bool[], bool[]>(), typeof(global::ZXing.Aztec.Internal.Decoder), Instance, "correctBits", typeof(bool).MakeArrayType(), new System.Type[]{typeof(bool).MakeArrayType() });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>DecoderResult Decoder.decode(AztecDetectorResult)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.decodeAztecDetectorResult =
        /// (detectorresult) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<AztecDetectorResult, global::ZXing.Common.DecoderResult> decodeAztecDetectorResult 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
            set
            {
                // decode is public, so it is registered through the public-instance call. The
                // public or non-public and the instance or static choice must match the target's
                // real visibility, or no method is found. The Type array is the parameter list
                // that picks the signature.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Decoder, AztecDetectorResult, global::ZXing.Common.DecoderResult>(), typeof(global::ZXing.Aztec.Internal.Decoder), Instance, "decode", typeof(global::ZXing.Common.DecoderResult), new System.Type[]{typeof(global::ZXing.Aztec.Internal.AztecDetectorResult) });
            }
        }

        /// <summary>Sets the shim for instance method<br /><code>bool[] Decoder.extractBits(BitMatrix)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// shim.extractBitsBitMatrix =
        /// (matrix) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, bool[]> extractBitsBitMatrix 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("extractBits", 36)]
            set
            {
                // extractBits is non-public and is found only by its name string and the BitMatrix
                // parameter type. A rename or signature change in the library is therefore not
                // caught by the compiler here.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Aztec.Internal.Decoder, global::ZXing.Common.BitMatrix, bool[]>(), typeof(global::ZXing.Aztec.Internal.Decoder), Instance, "extractBits", typeof(bool).MakeArrayType(), new System.Type[]{typeof(global::ZXing.Common.BitMatrix) });
            }
        }

        /// <summary>Sets the shim for static metho<br /><code>string Decoder.getCharacter(string[], int)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// ShimDecoder.getCharacterStringArrayInt32 =
        /// (table, code) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string[], int, string> getCharacterStringArrayInt32 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getCharacter", 40)]
            set
            {
                // Static shims take no instance, so while the shim context is open they affect
                // every caller in the AppDomain. Parameter types are listed in declaration order,
                // string array first and then int; swapping them describes a different signature.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Decoder), "getCharacter", typeof(string), new System.Type[]{typeof(string).MakeArrayType(), typeof(int) });
            }
        }

        /// <summary>Sets the shim for static metho<br /><code>string Decoder.getEncodedData(bool[])</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// ShimDecoder.getEncodedDataBooleanArray =
        /// (correctedBits) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool[], string> getEncodedDataBooleanArray 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getEncodedData", 40)]
            set
            {
                // The return type is part of the match as well, so the string result is given as
                // typeof(string) alongside the bool array parameter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Decoder), "getEncodedData", typeof(string), new System.Type[]{typeof(bool).MakeArrayType() });
            }
        }

        /// <summary>Sets the shim for static metho<br /><code>string Decoder.highLevelDecode(bool[])</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// ShimDecoder.highLevelDecodeBooleanArray =
        /// (correctedBits) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool[], string> highLevelDecodeBooleanArray 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("highLevelDecode", 24)]
            set
            {
                // highLevelDecode is the only public static target in this class, so it uses
                // SetShimPublicStatic rather than the non-public form its static neighbours use.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Decoder), "highLevelDecode", typeof(string), new System.Type[]{typeof(bool).MakeArrayType() });
            }
        }

        /// <summary>Sets the shim for static metho<br /><code>int Decoder.readCode(bool[], int, int)</code>.</summary>
        /// <example>
        /// Sample usage with a lambda:
        /// <code>
        /// ShimDecoder.readCodeBooleanArrayInt32Int32 =
        /// (rawbits, startIndex, length) =&gt; {
        ///     /* ... */
        ///     return result;
        /// };
        /// </code>
        /// </example>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool[], int, int, int> readCodeBooleanArrayInt32Int32 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("readCode", 40)]
            set
            {
                // The delegate's three inputs map one to one onto the three Type entries. Its last
                // type argument is the return value and has no entry in the array.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Decoder), "readCode", typeof(int), new System.Type[]{typeof(bool).MakeArrayType(), typeof(int), typeof(int) });
            }
        }

        /// <summary>Sets the shim for static metho<br /><code>int Decoder.totalBitsInLayer(int, bool)</code>.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, bool, int> totalBitsInLayerInt32Boolean 
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("totalBitsInLayer", 40)]
            set
            {
                // The bool parameter needs plain typeof(bool). Only parameters declared as bool[]
                // go through MakeArrayType.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.Internal.Decoder), "totalBitsInLayer", typeof(int), new System.Type[]{typeof(int), typeof(bool) });
            }
        }

        /// <summary>Assign delegates to intercept any instance in AppDomain.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim for instance method<br /><code>bool[] Decoder.correctBits(bool[])</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDecoder.AllInstances.correctBitsBooleanArray =
            /// (@this, rawbits) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Decoder, bool[], bool[]> correctBitsBooleanArray 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("correctBits", 36)]
                set
                {
                    // AllInstances delegates already take the Decoder as their first parameter, so
                    // they are passed without Uncurrify. The null instance applies the shim to
                    // every Decoder.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Decoder), null, "correctBits", typeof(bool).MakeArrayType(), new System.Type[]{typeof(bool).MakeArrayType() });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>DecoderResult Decoder.decode(AztecDetectorResult)</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDecoder.AllInstances.decodeAztecDetectorResult =
            /// (@this, detectorresult) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Decoder, global::ZXing.Aztec.Internal.AztecDetectorResult, global::ZXing.Common.DecoderResult> decodeAztecDetectorResult 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
                set
                {
                    // This uses the same public-instance registration as the per-object decode
                    // shim, but with no instance, so every Decoder is detoured.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Decoder), null, "decode", typeof(global::ZXing.Common.DecoderResult), new System.Type[]{typeof(global::ZXing.Aztec.Internal.AztecDetectorResult) });
                }
            }

            /// <summary>Sets the shim for instance method<br /><code>bool[] Decoder.extractBits(BitMatrix)</code>.</summary>
            /// <example>
            /// Sample usage with a lambda:
            /// <code>
            /// ShimDecoder.AllInstances.extractBitsBitMatrix =
            /// (@this, matrix) =&gt; {
            ///     /* ... */
            ///     return result;
            /// };
            /// </code>
            /// </example>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.Decoder, global::ZXing.Common.BitMatrix, bool[]> extractBitsBitMatrix 
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("extractBits", 36)]
                set
                {
                    // This also has a non-public target, so the name string and the BitMatrix
                    // parameter must stay in step with the library.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.Internal.Decoder), null, "extractBits", typeof(bool).MakeArrayType(), new System.Type[]{typeof(global::ZXing.Common.BitMatrix) });
                }
            }
        }
    }
}
