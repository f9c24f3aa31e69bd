namespace ZXing.Common.Fakes {
    using global::Microsoft.QualityTools.Testing.Fakes;
    using global::Microsoft.QualityTools.Testing.Fakes.Shims;
    using global::System;
    using global::System.Collections.Generic;
    using global::System.Linq;
    using global::System.Text;
    using global::System.Threading.Tasks;
    
    
    /// <summary>
    /// Shim de GridSampler
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de GridSampler")]
    [ShimClassAttribute(typeof(ZXing.Common.GridSampler))]
    public class ShimGridSampler : ShimBase<ZXing.Common.GridSampler> {
        
        /// <summary>
        /// Constructor que toma la clase <see cref="ZXing.Common.GridSampler" /> como su argumento del tipo <see cref="T:ZXing.Common.GridSampler" />.
        /// </summary>
        public ShimGridSampler(ZXing.Common.GridSampler instance) : 
                base(instance) {
        }
        
        /// <summary>
        /// Configurar el shim para <see cref="P:ZXing.Common.GridSampler.Constructor" /> para usar la implementación predeterminada actual.
        /// </summary>
        public static void BehaveAsCurrent() {
            // Applies to the whole GridSampler type, not only the wrapped instance. Members with
            // no detour of their own keep running their real code.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Configura el shim para <see cref="P:ZXing.Common.GridSampler.Constructor" /> que no se ha implementado.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            // Every GridSampler member left without a detour throws when called, which exposes
            // calls a test did not set up.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Comportamiento shim usado cuando no hay ningún comportamiento establecido para <see cref="T:ZXing.Common.GridSampler" />.
        /// </summary>
        public static IShimBehavior Behavior {
            set {
                // Write-only and type-wide. The last behavior set wins for all GridSampler objects
                // and for every ShimGridSampler wrapper.
                ShimBehaviors.AttachToType(typeof(ZXing.Common.GridSampler), value);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.GridSampler.Constructor" />.
        /// </summary>
        public static FakesDelegates.Action<ZXing.Common.GridSampler> Constructor {
            [ShimMethod(".ctor", 36)]
            set {
                // The null instance makes this detour replace the non-public parameterless
                // constructor for every GridSampler created while shims are active.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.Common.GridSampler), null, ".ctor", typeof(void), new System.Type[0]);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.GridSampler.InstanceGet" />.
        /// </summary>
        public static FakesDelegates.Func<ZXing.Common.GridSampler> InstanceGet {
            [ShimMethod("get_Instance", 24)]
            set {
                // Replacing this getter changes which sampler every caller of GridSampler.Instance
                // receives.
                ShimRuntime.SetShimPublicStatic(value, typeof(ZXing.Common.GridSampler), "get_Instance", typeof(ZXing.Common.GridSampler), new System.Type[0]);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.GridSampler.StaticConstructor" />.
        /// </summary>
        public static FakesDelegates.Action StaticConstructor {
            [ShimMethod(".cctor", 40)]
            set {
                // The delegate runs instead of the type initializer, so any static state that
                // initializer sets stays at default values unless the delegate sets it.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Common.GridSampler), ".cctor", typeof(void), new System.Type[0]);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.GridSampler.checkAndNudgePointsBitMatrixSingleArray" />.
        /// </summary>
        public static FakesDelegates.Func<ZXing.Common.BitMatrix, float[], bool> checkAndNudgePointsBitMatrixSingleArray {
            [ShimMethod("checkAndNudgePoints", 40)]
            set {
                // The Type array must list BitMatrix then Single[] exactly as the target declares
                // them. A different list finds no method to detour.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Common.GridSampler), "checkAndNudgePoints", typeof(bool), new System.Type[] { typeof(ZXing.Common.BitMatrix), typeof(System.Single[]) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.GridSampler.sampleGrid" />.
        /// </summary>
        public FakesDelegates.Func<ZXing.Common.BitMatrix, int, int, ZXing.Common.PerspectiveTransform, ZXing.Common.BitMatrix> sampleGridBitMatrixInt32Int32PerspectiveTransform {
            [ShimMethod("sampleGrid", 20)]
            set {
                // Uncurrify adds the GridSampler receiver as the first parameter. Passing Instance
                // limits the detour to the wrapped object, and other samplers are unaffected.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.GridSampler, ZXing.Common.BitMatrix, int, int, ZXing.Common.PerspectiveTransform, ZXing.Common.BitMatrix>(), typeof(ZXing.Common.GridSampler), Instance, "sampleGrid", typeof(ZXing.Common.BitMatrix), new System.Type[] { typeof(ZXing.Common.BitMatrix), typeof(System.Int32), typeof(System.Int32), typeof(ZXing.Common.PerspectiveTransform) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.GridSampler.setGridSampler" />.
        /// </summary>
        public static FakesDelegates.Action<ZXing.Common.GridSampler> setGridSamplerGridSampler {
            [ShimMethod("setGridSampler", 24)]
            set {
                // Static and type-wide, so every call to setGridSampler runs the delegate instead
                // of the real setter.
                ShimRuntime.SetShimPublicStatic(value, typeof(ZXing.Common.GridSampler), "setGridSampler", typeof(void), new System.Type[] { typeof(ZXing.Common.GridSampler) });
            }
        }
        
        /// <summary>
        /// Proporciona acceso a métodos shim de todas las instancias de la clase de destino.
        /// </summary>
        public static class AllInstances {

            /// <summary>
            /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.GridSampler.sampleGrid" />.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.GridSampler, ZXing.Common.BitMatrix, int, int, ZXing.Common.PerspectiveTransform, ZXing.Common.BitMatrix> sampleGridBitMatrixInt32Int32PerspectiveTransform {
                [ShimMethod("sampleGrid", 20)]
                set {
                    // The instance argument is null, so the detour applies to every GridSampler.
                    // The delegate gets the receiving object as its first argument.
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Common.GridSampler), null, "sampleGrid", typeof(ZXing.Common.BitMatrix), new System.Type[] { typeof(ZXing.Common.BitMatrix), typeof(System.Int32), typeof(System.Int32), typeof(ZXing.Common.PerspectiveTransform) });
                }
            }
        }
    }
}
