/*
 * Lets tests under Microsoft Fakes replace members of ZXing.OneD.OneDReader with delegates. Each
 * setter passes its delegate to ShimRuntime with the target type, member name, return type and
 * exact parameter types, which together pick one overload. Setters on ShimOneDReader itself pass
 * this.Instance, so only the wrapped reader is affected. The nested AllInstances setters pass
 * null, so every reader is affected, and static and constructor shims are type-wide as well.
 */
namespace ZXing.OneD.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>Shim para ZXing.OneD.OneDReader</summary>
    [DebuggerDisplay("Shim de OneDReader")]
    [DebuggerNonUserCodeAttribute()]
    [ShimClassAttribute(typeof(global::ZXing.OneD.OneDReader))]
    public class ShimOneDReader : ShimBase<global::ZXing.OneD.OneDReader>
    {
        
        /// <summary>Inicializa uma nova instância da classe <see cref="ShimOneDReader" />. Essa classe só pode ser usada dentro de um bloco ShimsContext.</summary>
        public ShimOneDReader(global::ZXing.OneD.OneDReader instance) : 
                base(instance)
        {
        }
        
        /// <summary>Configura os shims para que exibam o comportamento ATUAL</summary>
        public static void BehaveAsCurrent()
        {
            // Goes through the Behavior setter, so the type-wide behavior is replaced, not merged;
            // whichever of this or BehaveAsNotImplemented runs last decides.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Configura os shims para que sigam o comportamento NotImplemented</summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, calls to OneDReader members that have no delegate registered
            // throw NotImplementedException instead of running.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Define o comportamento de quaisquer shims retornados</summary>
        public static IShimBehavior Behavior
        {
            // Write-only: there is no getter, so the attached behavior cannot be read back through
            // this property.
            set
            {
                // Attached to the type object, so it covers every OneDReader, not just
                // this.Instance.
                ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.OneDReader), value);
            }
        }
        
        /// <summary>Vincula a instância do shim para corresponder a uma instância de destino</summary>
        /// <param name="target">Alvo de destino</param>
        public ShimOneDReader Bind(global::ZXing.Reader target)
        {
            // Null is rejected here, before anything is handed to ShimRuntime, so nothing gets
            // bound for a null target.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            // The type arguments are the shimmed type, this shim type and the ZXing.Reader
            // interface; because target is typed as Reader, any Reader implementation can be
            // bound, not only a OneDReader.
            ShimRuntime.Bind<global::ZXing.OneD.OneDReader, ShimOneDReader, global::ZXing.Reader>(this, target);
            // Returning the same shim lets the call be used inline, for example new
            // ShimOneDReader(reader).Bind(other).
            return this;
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.OneDReader()</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.OneD.OneDReader> Constructor
        {
            // The second number is a System.Reflection.BindingFlags mask: 36 = Instance (4) +
            // NonPublic (32), matching the non-public constructor registered below. The decode
            // setters use 20 = Instance (4) + Public (16), and the static helpers use 40 = Static
            // (8) + NonPublic (32).
            [ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The instance argument is null, so the replacement runs for every construction,
                // and the delegate receives the object being built; new Type[0] selects the
                // parameterless constructor.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.OneDReader), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.OneDReader()</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // .cctor names the type initializer, and 40 marks it as static and non-public.
            [ShimMethodAttribute(".cctor", 40)]
            set
            {
                // The delegate takes no arguments because a type initializer has no instance to
                // receive.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.OneDReader), ".cctor", typeof(void), new Type[0]);
            }
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.decode(ZXing.BinaryBitmap)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.BinaryBitmap, ZXing.Result> decodeBinaryBitmap
        {
            // 20 marks decode as a public instance method.
            [ShimMethodAttribute("decode", 20)]
            set
            {
                // Uncurrify turns the delegate, which has no instance parameter, into one whose
                // first argument is the OneDReader, the form ShimRuntime takes; this.Instance
                // limits the detour to the wrapped reader.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.OneD.OneDReader, ZXing.BinaryBitmap, ZXing.Result>(value), typeof(global::ZXing.OneD.OneDReader), this.Instance, "decode", typeof(ZXing.Result), new Type[] { typeof(ZXing.BinaryBitmap) });
            }
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.decode(ZXing.BinaryBitmap, System.Collections.Generic.IDictionary`2[ZXing.DecodeHintType, System.Object])</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
        {
            // Same name and flags as decodeBinaryBitmap; only the Type array in the setter tells
            // the two decode overloads apart.
            [ShimMethodAttribute("decode", 20)]
            set
            {
                // The Type array lists BinaryBitmap and then the hint dictionary, so it selects
                // the two-argument overload rather than the one-argument decode.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.OneD.OneDReader, ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, ZXing.Result>(value), typeof(global::ZXing.OneD.OneDReader), this.Instance, "decode", typeof(ZXing.Result), new Type[] { typeof(ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>) });
            }
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.doDecode(ZXing.BinaryBitmap, System.Collections.Generic.IDictionary`2[ZXing.DecodeHintType, System.Object])</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, ZXing.Result> doDecodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
        {
            // doDecode is non-public, hence 36 rather than the 20 used for decode.
            [ShimMethodAttribute("doDecode", 36)]
            set
            {
                // Registered through SetShimNonPublicInstance to match those flags, and still
                // limited to this.Instance.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<global::ZXing.OneD.OneDReader, ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, ZXing.Result>(value), typeof(global::ZXing.OneD.OneDReader), this.Instance, "doDecode", typeof(ZXing.Result), new Type[] { typeof(ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>) });
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.patternMatchVariance(System.Int32[] counters, System.Int32[] pattern, System.Int32 maxIndividualVariance)</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[], int[], int, int> patternMatchVarianceInt32ArrayInt32ArrayInt32
        {
            // Static members have no instance to limit the detour to, so this property is static,
            // and the delegate receives counters, pattern and maxIndividualVariance directly.
            [ShimMethodAttribute("patternMatchVariance", 40)]
            set
            {
                // The int return type and all three parameter types must match the real method for
                // ShimRuntime to resolve it.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.OneDReader), "patternMatchVariance", typeof(int), new Type[] { typeof(int[]), typeof(int[]), typeof(int) });
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.recordPattern(ZXing.Common.BitArray, System.Int32, System.Int32[])</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitArray, int, int[], bool> recordPatternBitArrayInt32Int32Array
        {
            // Two static recordPattern overloads share this name; the Type array below picks the
            // three-parameter one.
            [ShimMethodAttribute("recordPattern", 40)]
            set
            {
                // BitArray, int, int[] with a bool return identifies the overload that has no
                // numCounters argument.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.OneDReader), "recordPattern", typeof(bool), new Type[] { typeof(ZXing.Common.BitArray), typeof(int), typeof(int[]) });
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.recordPattern(ZXing.Common.BitArray row, System.Int32 start, System.Int32[] counters, System.Int32 numCounters)</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitArray, int, int[], int, bool> recordPatternBitArrayInt32Int32ArrayInt32
        {
            // Differs from the previous overload only by the trailing int numCounters.
            [ShimMethodAttribute("recordPattern", 40)]
            set
            {
                // So the Type array here has four entries; sharing the three-entry array would
                // register this delegate on the other overload.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.OneDReader), "recordPattern", typeof(bool), new Type[] { typeof(ZXing.Common.BitArray), typeof(int), typeof(int[]), typeof(int) });
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.recordPatternInReverse(ZXing.Common.BitArray row, System.Int32 start, System.Int32[] counters)</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitArray, int, int[], bool> recordPatternInReverseBitArrayInt32Int32Array
        {
            // Non-public static, like recordPattern, so the same flag value 40 applies.
            [ShimMethodAttribute("recordPatternInReverse", 40)]
            set
            {
                // Same parameter list as the three-argument recordPattern, and only the method
                // name separates the two registrations.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.OneDReader), "recordPatternInReverse", typeof(bool), new Type[] { typeof(ZXing.Common.BitArray), typeof(int), typeof(int[]) });
            }
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.reset()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset
        {
            // reset returns void, so the delegate is a plain Action.
            [ShimMethodAttribute("reset", 20)]
            set
            {
                // Uncurrify with only the OneDReader type argument turns the parameterless Action
                // into an Action that takes the reader; typeof(void) is the return type to match.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.OneD.OneDReader>(value), typeof(global::ZXing.OneD.OneDReader), this.Instance, "reset", typeof(void), new Type[0]);
            }
        }
        /// <summary>Endereços dos métodos de todas as instâncias de um tipo de objeto</summary>
        public static class AllInstances
        {

            /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.decode(ZXing.BinaryBitmap)</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.OneD.OneDReader, ZXing.BinaryBitmap, ZXing.Result> decodeBinaryBitmap
            {
                // Delegates here take the OneDReader as their first parameter themselves, so no
                // Uncurrify is needed.
                [ShimMethodAttribute("decode", 20)]
                set
                {
                    // A null instance argument applies the detour to every OneDReader rather than
                    // to one wrapped object.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.OneDReader), null, "decode", typeof(ZXing.Result), new Type[] { typeof(ZXing.BinaryBitmap) });
                }
            }

            /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.decode(ZXing.BinaryBitmap, System.Collections.Generic.IDictionary`2[ZXing.DecodeHintType, System.Object])</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.OneD.OneDReader, ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
            {
                // Shares name and flags with the one-argument decode above, so again only the Type
                // array separates the overloads.
                [ShimMethodAttribute("decode", 20)]
                set
                {
                    // Also null, so the type-wide detour for the hint-taking decode overload.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.OneDReader), null, "decode", typeof(ZXing.Result), new Type[] { typeof(ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>) });
                }
            }

            /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.doDecode(ZXing.BinaryBitmap, System.Collections.Generic.IDictionary`2[ZXing.DecodeHintType, System.Object])</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.OneD.OneDReader, ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, ZXing.Result> doDecodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
            {
                // 36 again, because doDecode is a non-public instance method.
                [ShimMethodAttribute("doDecode", 36)]
                set
                {
                    // The non-public registration call must pair with the 36 flags, as it does in
                    // the per-instance doDecode setter.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.OneDReader), null, "doDecode", typeof(ZXing.Result), new Type[] { typeof(ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>) });
                }
            }

            /// <summary>Gets or sets the stub for ZXing.OneD.OneDReader.reset()</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.OneD.OneDReader> reset
            {
                // Action<OneDReader> receives the reader on which reset was called.
                [ShimMethodAttribute("reset", 20)]
                set
                {
                    // A null instance and an empty Type array make every parameterless reset call
                    // on any OneDReader run the delegate.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.OneDReader), null, "reset", typeof(void), new Type[0]);
                }
            }
        }
    }
}
