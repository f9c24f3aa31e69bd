namespace ZXing.Fakes
{
    using ZXing;
    using ZXing.Common;
    using ZXing.Rendering;
    using static ZXing.Rendering.SvgRenderer;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    
    
    // Shims para tipos de ensamblados referenciados por la prueba.
    /// <summary>Shim para BarcodeWriterSvg</summary>
    [ShimClass(typeof(BarcodeWriterSvg))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de BarcodeWriterSvg")]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    public class ShimBarcodeWriterSvg : ShimBase<BarcodeWriterSvg> {
        
        /// <summary>Inicializa una nueva instancia del shim.</summary>
        public ShimBarcodeWriterSvg() {
        }
        
        /// <summary>Inicializa una nueva instancia del shim para la instancia indicada.</summary>
        public ShimBarcodeWriterSvg(BarcodeWriterSvg instance) : base(instance) {
        }
        
        /// <summary>Establece el comportamiento ShimBehaviors.CurrentProxy para todos los métodos del tipo shim.</summary>
        public static void BehaveAsCurrent() {
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Establece el comportamiento ShimBehaviors.NotImplemented para todos los métodos del tipo shim.</summary>
        public static void BehaveAsNotImplemented() {
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Establece el comportamiento para todos los métodos del tipo shim.</summary>
        public static IShimBehavior Behavior {
            set {
                // Attached to the BarcodeWriterSvg type itself. It reaches every BarcodeWriterSvg
                // and lasts until replaced or until the shims context ends.
                ShimBehaviors.AttachToType(typeof(BarcodeWriterSvg), value);
            }
        }
        
        /// <summary>
        /// Devuelve un shims que envuelve la instancia <paramref name="target" /> indicada.
        /// </summary>
        /// <returns>
        /// Un shim que envuelve la instancia <paramref name="target" /> indicada.
        /// </returns>
        /// <param name="target">
        /// Instancia a la que se enlazará el nuevo shim.
        /// </param>
        /// <exception cref="T:System.ArgumentNullException">
        /// <paramref name="target" /> es <see langword="null" /> (<see langword="Nothing" /> en Visual Basic).
        /// </exception>
        public ShimBarcodeWriterSvg Bind(IBarcodeWriterGeneric<SvgImage> target) {
            // A null target throws ArgumentNullException before any binding is made.
            if ((target == null)) {
                throw new System.ArgumentNullException("target");
            }
            // Binds the SvgImage generic interface members of BarcodeWriterSvg to target. Returns
            // this so calls can be chained.
            ShimRuntime.Bind<BarcodeWriterSvg, ShimBarcodeWriterSvg, IBarcodeWriterGeneric<SvgImage>>(this, target);
            return this;
        }

        /// <summary>Shim para BarcodeWriterSvg.BarcodeWriterSvg()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeWriterSvg> Constructor {
            [ShimMethod(".ctor", 20)]
            set {
                // The null instance makes this apply to every BarcodeWriterSvg. The empty Type
                // array matches only the parameterless constructor, and the delegate receives the
                // object under construction.
                ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterSvg), null, ".ctor", typeof(void), new global::System.Type[0]);
            }
        }
    }
}
