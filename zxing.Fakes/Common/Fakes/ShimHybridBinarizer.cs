namespace ZXing.Common.Fakes {
    using global::Microsoft.QualityTools.Testing.Fakes;
    using global::Microsoft.QualityTools.Testing.Fakes.Shims;
    using global::System;
    using global::System.Collections.Generic;
    using global::System.Linq;
    using global::System.Text;
    using global::System.Threading.Tasks;
    
    
    /// <summary>
    /// Shim de HybridBinarizer
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de HybridBinarizer")]
    [ShimClassAttribute(typeof(ZXing.Common.HybridBinarizer))]
    public class ShimHybridBinarizer : ShimBase<ZXing.Common.HybridBinarizer> {
        
        /// <summary>
        /// Constructor ParameterLess que acepta la clase <see cref="ZXing.Common.HybridBinarizer" />.
        /// </summary>
        public ShimHybridBinarizer() {
        }
        
        /// <summary>
        /// Constructor que toma la clase <see cref="ZXing.Common.HybridBinarizer" /> como su argumento del tipo <see cref="T:ZXing.Common.HybridBinarizer" />.
        /// </summary>
        public ShimHybridBinarizer(ZXing.Common.HybridBinarizer instance) : 
                base(instance) {
        }
        
        /// <summary>
        /// Configurar el shim para <see cref="P:ZXing.Common.HybridBinarizer.Constructor" /> para usar la implementación predeterminada actual.
        /// </summary>
        public static void BehaveAsCurrent() {
            // Type-wide: HybridBinarizer members without their own detour run their real
            // implementation.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Configura el shim para <see cref="P:ZXing.Common.HybridBinarizer.Constructor" /> que no se ha implementado.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            // Type-wide: any HybridBinarizer member left without a detour throws when a test
            // reaches it.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Comportamiento shim usado cuando no hay ningún comportamiento establecido para <see cref="T:ZXing.Common.HybridBinarizer" />.
        /// </summary>
        public static IShimBehavior Behavior {
            set {
                // Write-only. The last value set applies to every HybridBinarizer object, not just
                // the one this wrapper holds.
                ShimBehaviors.AttachToType(typeof(ZXing.Common.HybridBinarizer), value);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.BlackMatrixGet" />.
        /// </summary>
        public FakesDelegates.Func<ZXing.Common.BitMatrix> BlackMatrixGet {
            [ShimMethod("get_BlackMatrix", 20)]
            set {
                // A property getter is detoured through its accessor name, get_BlackMatrix.
                // Uncurrify plus Instance confine the replacement to the wrapped binarizer.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.HybridBinarizer, ZXing.Common.BitMatrix>(), typeof(ZXing.Common.HybridBinarizer), Instance, "get_BlackMatrix", typeof(ZXing.Common.BitMatrix), new System.Type[0]);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.ConstructorLuminanceSource" />.
        /// </summary>
        public static FakesDelegates.Action<ZXing.Common.HybridBinarizer, ZXing.LuminanceSource> ConstructorLuminanceSource {
            [ShimMethod(".ctor", 20)]
            set {
                // This property is static although it targets an instance constructor. The null
                // instance applies it to every HybridBinarizer built from a LuminanceSource, and
                // the delegate receives the new object first.
                ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Common.HybridBinarizer), null, ".ctor", typeof(void), new System.Type[] { typeof(ZXing.LuminanceSource) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.binarizeEntireImage" />.
        /// </summary>
        public FakesDelegates.Action binarizeEntireImage {
            [ShimMethod("binarizeEntireImage", 36)]
            set {
                // This is a non-public instance method, so the NonPublic call is required. With
                // Instance passed, only this binarizer has its whole-image pass replaced.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<ZXing.Common.HybridBinarizer>(), typeof(ZXing.Common.HybridBinarizer), Instance, "binarizeEntireImage", typeof(void), new System.Type[0]);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.calculateBlackPointsByteArrayInt32Int32Int32Int32" />.
        /// </summary>
        public static FakesDelegates.Func<byte[], int, int, int, int, int[][]> calculateBlackPointsByteArrayInt32Int32Int32Int32 {
            [ShimMethod("calculateBlackPoints", 40)]
            set {
                // The return Type is the jagged Int32[][], matching the delegate's int[][]. A
                // two-dimensional int[,] would not match the target.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Common.HybridBinarizer), "calculateBlackPoints", typeof(System.Int32[][]), new System.Type[] { typeof(System.Byte[]), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.calculateThresholdForBlockByteArrayInt32Int32Int32Int32Int32ArrayArrayBitMatrix" />.
        /// </summary>
        public static FakesDelegates.Action<byte[], int, int, int, int, int[][], ZXing.Common.BitMatrix> calculateThresholdForBlockByteArrayInt32Int32Int32Int32Int32ArrayArrayBitMatrix {
            [ShimMethod("calculateThresholdForBlock", 40)]
            set {
                // The seven parameters are Byte[], four Int32, Int32[][] and BitMatrix, in exactly
                // that order. Reordering the Type array breaks the lookup.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Common.HybridBinarizer), "calculateThresholdForBlock", typeof(void), new System.Type[] { typeof(System.Byte[]), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32[][]), typeof(ZXing.Common.BitMatrix) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.capInt32Int32Int32" />.
        /// </summary>
        public static FakesDelegates.Func<int, int, int, int> capInt32Int32Int32 {
            [ShimMethod("cap", 40)]
            set {
                // Non-public static with three Int32 parameters and an Int32 result. Detouring it
                // changes the result for every caller inside the type.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Common.HybridBinarizer), "cap", typeof(int), new System.Type[] { typeof(System.Int32), typeof(System.Int32), typeof(System.Int32) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.createBinarizerLuminanceSource" />.
        /// </summary>
        public FakesDelegates.Func<ZXing.LuminanceSource, ZXing.Binarizer> createBinarizerLuminanceSource {
            [ShimMethod("createBinarizer", 20)]
            set {
                // Only the wrapped instance is affected; other binarizers keep running their real
                // createBinarizer.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.HybridBinarizer, ZXing.LuminanceSource, ZXing.Binarizer>(), typeof(ZXing.Common.HybridBinarizer), Instance, "createBinarizer", typeof(ZXing.Binarizer), new System.Type[] { typeof(ZXing.LuminanceSource) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.thresholdBlockByteArrayInt32Int32Int32Int32BitMatrix" />.
        /// </summary>
        public static FakesDelegates.Action<byte[], int, int, int, int, ZXing.Common.BitMatrix> thresholdBlockByteArrayInt32Int32Int32Int32BitMatrix {
            [ShimMethod("thresholdBlock", 40)]
            set {
                // Six parameters, ending in the BitMatrix the real method writes into. The
                // delegate replaces that call for every caller, since the member is static.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Common.HybridBinarizer), "thresholdBlock", typeof(void), new System.Type[] { typeof(System.Byte[]), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(ZXing.Common.BitMatrix) });
            }
        }
        
        /// <summary>
        /// Proporciona acceso a métodos shim de todas las instancias de la clase de destino.
        /// </summary>
        public static class AllInstances {
            
            /// <summary>
            /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.BlackMatrixGet" />.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.HybridBinarizer, ZXing.Common.BitMatrix> BlackMatrixGet {
                [ShimMethod("get_BlackMatrix", 20)]
                set {
                    // Type-wide counterpart of the instance getter detour. The delegate receives
                    // the binarizer whose BlackMatrix is being read.
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Common.HybridBinarizer), null, "get_BlackMatrix", typeof(ZXing.Common.BitMatrix), new System.Type[0]);
                }
            }
            
            /// <summary>
            /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.binarizeEntireImage" />.
            /// </summary>
            public static FakesDelegates.Action<ZXing.Common.HybridBinarizer> binarizeEntireImage {
                [ShimMethod("binarizeEntireImage", 36)]
                set {
                    // Applies to all instances, so every binarizer's whole-image pass runs the
                    // delegate instead.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.Common.HybridBinarizer), null, "binarizeEntireImage", typeof(void), new System.Type[0]);
                }
            }
            
            /// <summary>
            /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.HybridBinarizer.createBinarizerLuminanceSource" />.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.HybridBinarizer, ZXing.LuminanceSource, ZXing.Binarizer> createBinarizerLuminanceSource {
                [ShimMethod("createBinarizer", 20)]
                set {
                    // Every HybridBinarizer's createBinarizer runs the delegate, which receives
                    // the receiving binarizer and then the LuminanceSource.
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Common.HybridBinarizer), null, "createBinarizer", typeof(ZXing.Binarizer), new System.Type[] { typeof(ZXing.LuminanceSource) });
                }
            }
        }
    }
}
