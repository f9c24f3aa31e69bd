#pragma warning disable 1591

namespace ZXing.PDF417.Internal.Fakes
{
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Shim classe for PDF417CodewordDecoder</summary>
    [ShimClass(typeof(PDF417CodewordDecoder))]
    [DebuggerDisplay("Shim de PDF417CodewordDecoder")]
    [DebuggerNonUserCode()]
    public sealed class ShimPDF417CodewordDecoder : ShimBase
    {
        
        #region Construtores
        /// <summary>Inicializa uma nova instância da classe de shim usando o tipo.</summary>
        private ShimPDF417CodewordDecoder() : 
                base(typeof(PDF417CodewordDecoder))
        {
        }
        #endregion
        
        /// <summary>Apagar comportamentos para todos os métodos no tipo.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy lets unshimmed decoder helpers run their real code. A test can replace
            // one helper, such as sampleBitCounts, and keep the others real.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Especifica que os métodos não implementados devem lançar uma exceção.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Any decoder helper reached without a delegate throws rather than returning a default
            // such as zero.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Obtém ou define o comportamento do shim.O comportamento deve implementar o <see cref="IShimBehavior" /> interface.Padrão retorna o valor padrão para cada método.</summary>
        public static IShimBehavior Behavior
        {
            set
            {
                // The type is shimmed as a whole. The shim class has only a private constructor,
                // so there are no per-instance shims, only these static ones.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(PDF417CodewordDecoder), value);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417CodewordDecoder.PDF417CodewordDecoder()" />.</summary>
        public static FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", 40)]
            set
            {
                // A static constructor runs at most once per application domain. Set this before
                // PDF417CodewordDecoder is first used, or the real initializer will already have
                // run.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(PDF417CodewordDecoder), ".cctor", typeof(void), System.Type.EmptyTypes);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417CodewordDecoder.getBitValue(Int32[])" />.</summary>
        public static FakesDelegates.Func<int[], int> getBitValueInt32Array
        {
            [ShimMethod("getBitValue", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(PDF417CodewordDecoder), "getBitValue", typeof(Int32), new Type[] {
                            typeof(int[])});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417CodewordDecoder.getClosestDecodedValue(Int32[])" />.</summary>
        public static FakesDelegates.Func<int[], int> getClosestDecodedValueInt32Array
        {
            [ShimMethod("getClosestDecodedValue", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(PDF417CodewordDecoder), "getClosestDecodedValue", typeof(Int32), new Type[] {
                            typeof(int[])});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417CodewordDecoder.getDecodedCodewordValue(Int32[])" />.</summary>
        public static FakesDelegates.Func<int[], int> getDecodedCodewordValueInt32Array
        {
            [ShimMethod("getDecodedCodewordValue", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(PDF417CodewordDecoder), "getDecodedCodewordValue", typeof(Int32), new Type[] {
                            typeof(int[])});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417CodewordDecoder.getDecodedValue(Int32[])" />.</summary>
        public static FakesDelegates.Func<int[], int> getDecodedValueInt32Array
        {
            [ShimMethod("getDecodedValue", 24)]
            set
            {
                // getDecodedValue is the only public member here, hence SetShimPublicStatic. The
                // other helpers are non-public and go through SetShimNonPublicStatic.
                ShimRuntime.SetShimPublicStatic(value, typeof(PDF417CodewordDecoder), "getDecodedValue", typeof(Int32), new Type[] {
                            typeof(int[])});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="PDF417CodewordDecoder.sampleBitCounts(Int32[])" />.</summary>
        public static FakesDelegates.Func<int[], int[]> sampleBitCountsInt32Array
        {
            [ShimMethod("sampleBitCounts", 40)]
            set
            {
                // All five helpers take a single int[]. Only the name and return type separate
                // them, so both must match the real method.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(PDF417CodewordDecoder), "sampleBitCounts", typeof(int[]), new Type[] {
                            typeof(int[])});
            }
        }
    }
}
#pragma warning restore 1591
