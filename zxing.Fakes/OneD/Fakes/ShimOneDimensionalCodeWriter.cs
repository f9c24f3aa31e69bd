namespace ZXing.OneD.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>Shim para ZXing.OneD.OneDimensionalCodeWriter</summary>
    [DebuggerDisplay("Shim de OneDimensionalCodeWriter")]
    [DebuggerNonUserCodeAttribute()]
    [ShimClassAttribute(typeof(global::ZXing.OneD.OneDimensionalCodeWriter))]
    public class ShimOneDimensionalCodeWriter : ShimBase<global::ZXing.OneD.OneDimensionalCodeWriter>
    {
        
        /// <summary>Inicializa uma nova instância da classe <see cref="ShimOneDimensionalCodeWriter" />. Essa classe só pode ser usada dentro de um bloco ShimsContext.</summary>
        public ShimOneDimensionalCodeWriter(global::ZXing.OneD.OneDimensionalCodeWriter instance) : 
                base(instance)
        {
        }
        
        /// <summary>Configura os shims para que exibam o comportamento ATUAL</summary>
        public static void BehaveAsCurrent()
        {
            // Members without a delegate run the real writer code.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Configura os shims para que sigam o comportamento NotImplemented</summary>
        public static void BehaveAsNotImplemented()
        {
            // Members without a delegate throw instead of running the real code.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Define o comportamento de quaisquer shims retornados</summary>
        public static IShimBehavior Behavior
        {
            set
            {
                // This attaches the behavior to the OneDimensionalCodeWriter type, covering every
                // member of it that has no delegate.
                ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.OneDimensionalCodeWriter), value);
            }
        }
        
        /// <summary>Vincula a instância do shim para corresponder a uma instância de destino</summary>
        /// <param name="target">Alvo de destino</param>
        public ShimOneDimensionalCodeWriter Bind(global::ZXing.Writer target)
        {
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            // The target is typed as ZXing.Writer, so the Writer members of any writer can be
            // routed to this shim.
            ShimRuntime.Bind<global::ZXing.OneD.OneDimensionalCodeWriter, ShimOneDimensionalCodeWriter, global::ZXing.Writer>(this, target);
            return this;
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.CalculateChecksumDigitModulo10(System.String contentWithoutChecksum)</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, string> CalculateChecksumDigitModulo10String
        {
            [ShimMethodAttribute("CalculateChecksumDigitModulo10", 24)]
            set
            {
                // CalculateChecksumDigitModulo10 is public and static, so the detour takes no
                // instance and affects every caller while it is set.
                ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.OneD.OneDimensionalCodeWriter), "CalculateChecksumDigitModulo10", typeof(string), new Type[] { typeof(string) });
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.OneDimensionalCodeWriter()</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.OneD.OneDimensionalCodeWriter> Constructor
        {
            [ShimMethodAttribute(".ctor", 36)]
            set
            {
                // This constructor is set through the non-public setter, whereas PlesseyWriter's
                // goes through the public one. The null instance covers every writer constructed.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.OneDimensionalCodeWriter), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.DefaultMargin { get; }</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> DefaultMarginGet
        {
            [ShimMethodAttribute("get_DefaultMargin", 20)]
            set
            {
                // The getter is found by its accessor name get_DefaultMargin with no parameters
                // and an int return. Uncurrify adds the writer instance as the first argument.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.OneD.OneDimensionalCodeWriter, int>(value), typeof(global::ZXing.OneD.OneDimensionalCodeWriter), this.Instance, "get_DefaultMargin", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.appendPattern(System.Boolean[] target, System.Int32 pos, System.Int32[] pattern, System.Boolean startColor)</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool[], int, int[], bool, int> appendPatternBooleanArrayInt32Int32ArrayBoolean
        {
            [ShimMethodAttribute("appendPattern", 40)]
            set
            {
                // The delegate's int result must match typeof(int) here, or the signature no
                // longer lines up with appendPattern.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.OneDimensionalCodeWriter), "appendPattern", typeof(int), new Type[] { typeof(bool[]), typeof(int), typeof(int[]), typeof(bool) });
            }
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.encode(System.String contents, ZXing.BarcodeFormat format, System.Int32 width, System.Int32 height)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, ZXing.BarcodeFormat, int, int, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
        {
            [ShimMethodAttribute("encode", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.OneD.OneDimensionalCodeWriter, string, ZXing.BarcodeFormat, int, int, ZXing.Common.BitMatrix>(value), typeof(global::ZXing.OneD.OneDimensionalCodeWriter), this.Instance, "encode", typeof(ZXing.Common.BitMatrix), new Type[] { typeof(string), typeof(ZXing.BarcodeFormat), typeof(int), typeof(int) });
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.encode(System.String contents, ZXing.BarcodeFormat format, System.Int32 width, System.Int32 height, System.Collections.Generic.IDictionary`2[ZXing.EncodeHintType, System.Object] hints)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
        {
            [ShimMethodAttribute("encode", 20)]
            set
            {
                // The trailing IDictionary in the Type[] is the only thing that separates this
                // encode from the four-argument one above.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.OneD.OneDimensionalCodeWriter, string, ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>, ZXing.Common.BitMatrix>(value), typeof(global::ZXing.OneD.OneDimensionalCodeWriter), this.Instance, "encode", typeof(ZXing.Common.BitMatrix), new Type[] { typeof(string), typeof(ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>) });
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.renderResult(System.Boolean[] code, System.Int32 width, System.Int32 height, System.Int32 sidesMargin)</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool[], int, int, int, ZXing.Common.BitMatrix> renderResultBooleanArrayInt32Int32Int32
        {
            [ShimMethodAttribute("renderResult", 40)]
            set
            {
                // renderResult is static, so one detour covers every caller. It has no
                // per-instance or AllInstances form.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.OneDimensionalCodeWriter), "renderResult", typeof(ZXing.Common.BitMatrix), new Type[] { typeof(bool[]), typeof(int), typeof(int), typeof(int) });
            }
        }
        /// <summary>Endereços dos métodos de todas as instâncias de um tipo de objeto</summary>
        public static class AllInstances
        {

            /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.DefaultMargin { get; }</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.OneD.OneDimensionalCodeWriter, int> DefaultMarginGet
            {
                [ShimMethodAttribute("get_DefaultMargin", 20)]
                set
                {
                    // The delegate receives the writer explicitly, and the null instance applies
                    // the detour to all writers.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.OneDimensionalCodeWriter), null, "get_DefaultMargin", typeof(int), new Type[0]);
                }
            }

            /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.encode(System.String contents, ZXing.BarcodeFormat format, System.Int32 width, System.Int32 height)</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.OneD.OneDimensionalCodeWriter, string, ZXing.BarcodeFormat, int, int, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
            {
                [ShimMethodAttribute("encode", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.OneDimensionalCodeWriter), null, "encode", typeof(ZXing.Common.BitMatrix), new Type[] { typeof(string), typeof(ZXing.BarcodeFormat), typeof(int), typeof(int) });
                }
            }
            
            /// <summary>Gets or sets the stub for ZXing.OneD.OneDimensionalCodeWriter.encode(System.String contents, ZXing.BarcodeFormat format, System.Int32 width, System.Int32 height, System.Collections.Generic.IDictionary`2[ZXing.EncodeHintType, System.Object] hints)</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.OneD.OneDimensionalCodeWriter, string, ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
            {
                [ShimMethodAttribute("encode", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.OneDimensionalCodeWriter), null, "encode", typeof(ZXing.Common.BitMatrix), new Type[] { typeof(string), typeof(ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>) });
                }
            }
        }
    }
}
