namespace ZXing.OneD.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>Shim para ZXing.OneD.PlesseyWriter</summary>
    [DebuggerDisplay("Shim de PlesseyWriter")]
    [DebuggerNonUserCodeAttribute()]
    [ShimClassAttribute(typeof(global::ZXing.OneD.PlesseyWriter))]
    public class ShimPlesseyWriter : ShimBase<global::ZXing.OneD.PlesseyWriter>
    {
        
        /// <summary>Inicializa uma nova instância da classe <see cref="ShimPlesseyWriter" />. Essa classe só pode ser usada dentro de um bloco ShimsContext.</summary>
        public ShimPlesseyWriter()
        {
        }
        
        /// <summary>Inicializa uma nova instância da classe <see cref="ShimPlesseyWriter" />. Essa classe só pode ser usada dentro de um bloco ShimsContext.</summary>
        public ShimPlesseyWriter(global::ZXing.OneD.PlesseyWriter instance) : 
                base(instance)
        {
        }
        
        /// <summary>Configura os shims para que exibam o comportamento ATUAL</summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Configura os shims para que sigam o comportamento NotImplemented</summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Define o comportamento de quaisquer shims retornados</summary>
        public static IShimBehavior Behavior
        {
            set
            {
                // This covers every PlesseyWriter member that has no delegate assigned.
                ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.PlesseyWriter), value);
            }
        }
        
        /// <summary>Vincula a instância do shim para corresponder a uma instância de destino</summary>
        /// <param name="target">Alvo de destino</param>
        public ShimPlesseyWriter Bind(global::ZXing.Writer target)
        {
            // A null target is rejected before anything is bound.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            ShimRuntime.Bind<global::ZXing.OneD.PlesseyWriter, ShimPlesseyWriter, global::ZXing.Writer>(this, target);
            return this;
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.PlesseyWriter.PlesseyWriter()</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.OneD.PlesseyWriter> Constructor
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                // PlesseyWriter's constructor goes through the public setter. The null instance
                // makes the detour apply to every PlesseyWriter constructed while it is set.
                ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.PlesseyWriter), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.PlesseyWriter.PlesseyWriter()</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [ShimMethodAttribute(".cctor", 40)]
            set
            {
                // The static constructor detour takes neither an instance nor parameters.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.PlesseyWriter), ".cctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets the stub for ZXing.OneD.PlesseyWriter.encode(System.String contents)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool[]> encodeString
        {
            [ShimMethodAttribute("encode", 20)]
            set
            {
                // This encode takes only the contents and returns bool[]. It is scoped to
                // this.Instance through Uncurrify.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.OneD.PlesseyWriter, string, bool[]>(value), typeof(global::ZXing.OneD.PlesseyWriter), this.Instance, "encode", typeof(bool[]), new Type[] { typeof(string) });
            }
        }
        /// <summary>Gets or sets the stub for ZXing.OneD.PlesseyWriter.encode(System.String contents, ZXing.BarcodeFormat format, System.Int32 width, System.Int32 height, System.Collections.Generic.IDictionary`2[ZXing.EncodeHintType, System.Object] hints)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
        {
            [ShimMethodAttribute("encode", 20)]
            set
            {
                // This has the same name as encode(string) above but five parameters and a
                // BitMatrix result. The Type[] and return type must both match the overload.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.OneD.PlesseyWriter, string, ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>, ZXing.Common.BitMatrix>(value), typeof(global::ZXing.OneD.PlesseyWriter), this.Instance, "encode", typeof(ZXing.Common.BitMatrix), new Type[] { typeof(string), typeof(ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>) });
            }
        }
        /// <summary>Endereços dos métodos de todas as instâncias de um tipo de objeto</summary>
        public static class AllInstances
        {

            /// <summary>Gets or sets the stub for ZXing.OneD.PlesseyWriter.encode(System.String contents)</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.OneD.PlesseyWriter, string, bool[]> encodeString
            {
                [ShimMethodAttribute("encode", 20)]
                set
                {
                    // The null instance applies this to all PlesseyWriters, and the delegate
                    // receives the writer first.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.PlesseyWriter), null, "encode", typeof(bool[]), new Type[] { typeof(string) });
                }
            }
            
            /// <summary>Gets or sets the stub for ZXing.OneD.PlesseyWriter.encode(System.String contents, ZXing.BarcodeFormat format, System.Int32 width, System.Int32 height, System.Collections.Generic.IDictionary`2[ZXing.EncodeHintType, System.Object] hints)</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.OneD.PlesseyWriter, string, ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
            {
                [ShimMethodAttribute("encode", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.PlesseyWriter), null, "encode", typeof(ZXing.Common.BitMatrix), new Type[] { typeof(string), typeof(ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<ZXing.EncodeHintType, object>) });
                }
            }
        }
    }
}
