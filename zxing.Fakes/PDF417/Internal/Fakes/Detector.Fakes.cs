#pragma warning disable 1591

namespace ZXing.PDF417.Internal.Fakes
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Shim de Detector</summary>
    [ShimClass(typeof(Detector))]
    [DebuggerDisplay("Shim de Detector")]
    [DebuggerNonUserCode()]
    public class ShimDetector : ShimBase<Detector>
    {
        
        /// <summary>Inicializa uma nova instância da classe de shim sem definir o tipo do shim.</summary>
        public ShimDetector()
        {
        }
        
        /// <summary>Inicializa uma nova instância da classe de shim usando uma instância existente.</summary>
        /// <param name="instance">Instância existente</param>
        public ShimDetector(Detector instance) : 
                base(instance)
        {
        }
        
        /// <summary>Apagar comportamentos para todos os métodos no tipo.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy lets every Detector member without a shim delegate run its real code. A
            // test can replace one helper and keep the rest of the detection path real.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Especifica que os métodos não implementados devem lançar uma exceção.</summary>
        public static void BehaveAsNotImplemented()
        {
            // With this behavior, any Detector member reached without a shim delegate throws
            // instead of running or returning a default. This exposes calls the test did not
            // expect.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Obtém ou define o comportamento do shim.O comportamento deve implementar o <see cref="IShimBehavior" /> interface.Padrão retorna o valor padrão para cada método.</summary>
        public static IShimBehavior Behavior
        {
            // Only a setter exists. The behavior chosen here stays attached to the whole Detector
            // type, not to one instance.
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(Detector), value);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Detector.Detector()" />.</summary>
        public static FakesDelegates.Action<Detector> Constructor
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // A null instance applies the constructor shim to every Detector created while
                // shims are active. The delegate receives the new object as its argument.
                ShimRuntime.SetShimPublicInstance(value, typeof(Detector), null, ".ctor", typeof(void), System.Type.EmptyTypes);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Detector.Detector()" />.</summary>
        public static FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", 40)]
            set
            {
                // A static constructor runs at most once per application domain. This shim only
                // matters if it is set before Detector is first touched.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(Detector), ".cctor", typeof(void), System.Type.EmptyTypes);
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Detector.copyToResult(ResultPoint[], ResultPoint[], int[])" />.</summary>
        public static FakesDelegates.Action<ResultPoint[], ResultPoint[], int[]> copyToResultResultPointArrayResultPointArrayInt32Array
        {
            [ShimMethod("copyToResult", 40)]
            set
            {
                // The Type array must mirror the real signature in order: the two ResultPoint[]
                // parameters first, then int[].
                ShimRuntime.SetShimNonPublicStatic(value, typeof(Detector), "copyToResult", typeof(void), new Type[] {
                            typeof(ResultPoint[]),
                            typeof(ResultPoint[]),
                            typeof(int[])});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Detector.detect(ZXing.BinaryBitmap, IDictionary&lt;ZXing.DecodeHintType, Object&gt;, Boolean)" />.</summary>
        public static FakesDelegates.Func<ZXing.BinaryBitmap, IDictionary<ZXing.DecodeHintType, Object>, Boolean, PDF417DetectorResult> detectBinaryBitmapIDictionaryOfDecodeHintTypeObjectBoolean
        {
            [ShimMethod("detect", 24)]
            set
            {
                // This detect overload is public and the other is not. Visibility, return type and
                // the ordered parameter types together pick which overload is replaced.
                ShimRuntime.SetShimPublicStatic(value, typeof(Detector), "detect", typeof(PDF417DetectorResult), new Type[] {
                            typeof(ZXing.BinaryBitmap),
                            typeof(System.Collections.Generic.IDictionary<ZXing.DecodeHintType, Object>),
                            typeof(Boolean)});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Detector.detect(Boolean, ZXing.Common.BitMatrix)" />.</summary>
        public static FakesDelegates.Func<bool, ZXing.Common.BitMatrix, List<ZXing.ResultPoint[]>> detectBooleanBitMatrix
        {
            [ShimMethod("detect", 40)]
            set
            {
                // This has the same name as the public detect above. The Boolean and BitMatrix
                // parameter types, in this order, are what tell the two overloads apart.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(Detector), "detect", typeof(List<ZXing.ResultPoint[]>), new Type[] {
                            typeof(Boolean),
                            typeof(ZXing.Common.BitMatrix)});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Detector.findGuardPattern(ZXing.Common.BitMatrix, Int32, Int32, Int32, Boolean, Int32[], Int32[])" />.</summary>
        public static FakesDelegates.Func<ZXing.Common.BitMatrix, int, int, int, bool, int[], int[], int[]> findGuardPatternBitMatrixInt32Int32Int32BooleanInt32ArrayInt32Array
        {
            [ShimMethod("findGuardPattern", 40)]
            set
            {
                // The seven parameter types are listed in the real method's order. The delegate's
                // generic arguments follow the same order, with the int[] result last.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(Detector), "findGuardPattern", typeof(int[]), new Type[] {
                            typeof(ZXing.Common.BitMatrix),
                            typeof(Int32),
                            typeof(Int32),
                            typeof(Int32),
                            typeof(Boolean),
                            typeof(int[]),
                            typeof(int[])});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Detector.findRowsWithPattern(ZXing.Common.BitMatrix, Int32, Int32, Int32, Int32, Int32[])" />.</summary>
        public static FakesDelegates.Func<ZXing.Common.BitMatrix, int, int, int, int, int[], ZXing.ResultPoint[]> findRowsWithPatternBitMatrixInt32Int32Int32Int32Int32Array
        {
            [ShimMethod("findRowsWithPattern", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(Detector), "findRowsWithPattern", typeof(ZXing.ResultPoint[]), new Type[] {
                            typeof(ZXing.Common.BitMatrix),
                            typeof(Int32),
                            typeof(Int32),
                            typeof(Int32),
                            typeof(Int32),
                            typeof(int[])});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Detector.findVertices(ZXing.Common.BitMatrix, Int32, Int32)" />.</summary>
        public static FakesDelegates.Func<ZXing.Common.BitMatrix, int, int, ZXing.ResultPoint[]> findVerticesBitMatrixInt32Int32
        {
            [ShimMethod("findVertices", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(Detector), "findVertices", typeof(ZXing.ResultPoint[]), new Type[] {
                            typeof(ZXing.Common.BitMatrix),
                            typeof(Int32),
                            typeof(Int32)});
            }
        }
        
        /// <summary>Gets or sets the fake behavior of <see cref="Detector.patternMatchVariance(Int32[], Int32[], Int32)" />.</summary>
        public static FakesDelegates.Func<int[], int[], int, int> patternMatchVarianceInt32ArrayInt32ArrayInt32
        {
            [ShimMethod("patternMatchVariance", 40)]
            set
            {
                // The Int32 return type given here must match both the real method's result and
                // the delegate's last generic argument.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(Detector), "patternMatchVariance", typeof(Int32), new Type[] {
                            typeof(int[]),
                            typeof(int[]),
                            typeof(Int32)});
            }
        }
    }
}
#pragma warning restore 1591
