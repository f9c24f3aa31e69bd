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
    /// <summary>Shim para BarcodeWriter</summary>
    [ShimClass(typeof(BarcodeWriter))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de BarcodeWriter")]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    public class ShimBarcodeWriter : ShimBase<BarcodeWriter> {
        
        /// <summary>Inicializa una nueva instancia del shim.</summary>
        public ShimBarcodeWriter() {
        }
        
        /// <summary>Inicializa una nueva instancia del shim para la instancia indicada.</summary>
        public ShimBarcodeWriter(BarcodeWriter instance) : base(instance) {
        }
        
        /// <summary>Establece el comportamiento ShimBehaviors.CurrentProxy para todos los métodos del tipo shim.</summary>
        public static void BehaveAsCurrent() {
            // Applies ShimBehaviors.CurrentProxy to every BarcodeWriter method that has no shim of
            // its own. The setting is per type, so it reaches all BarcodeWriter objects and not
            // just this shim's instance.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Establece el comportamiento ShimBehaviors.NotImplemented para todos los métodos del tipo shim.</summary>
        public static void BehaveAsNotImplemented() {
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Establece el comportamiento para todos los métodos del tipo shim.</summary>
        public static IShimBehavior Behavior {
            set {
                // The behaviour is attached to the type rather than to this shim object. It stays
                // in force until it is replaced or the shims context is disposed. The property has
                // no getter, so a test cannot read the current setting back from here.
                ShimBehaviors.AttachToType(typeof(BarcodeWriter), value);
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
        public ShimBarcodeWriter Bind(IBarcodeWriter target) {
            // Null is rejected before the runtime is called, so no binding is ever recorded
            // without a target. The exception names the parameter "target".
            if ((target == null)) {
                throw new System.ArgumentNullException("target");
            }
            // Binds the IBarcodeWriter members of the shimmed type to target. Returning this lets
            // a test chain both Bind overloads on one shim.
            ShimRuntime.Bind<BarcodeWriter, ShimBarcodeWriter, IBarcodeWriter>(this, target);
            return this;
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
        public ShimBarcodeWriter Bind(IBarcodeWriterGeneric<global::System.Drawing.Bitmap> target) {
            if ((target == null)) {
                throw new System.ArgumentNullException("target");
            }
            // Each interface is bound separately. Binding IBarcodeWriter does not cover the Bitmap
            // generic interface, and binding this one does not cover IBarcodeWriter.
            ShimRuntime.Bind<BarcodeWriter, ShimBarcodeWriter, IBarcodeWriterGeneric<global::System.Drawing.Bitmap>>(this, target);
            return this;
        }

        /// <summary>Shim para BarcodeWriter.BarcodeWriter()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeWriter> Constructor {
            [ShimMethod(".ctor", 20)]
            set {
                // The null instance makes this apply to every BarcodeWriter constructed while
                // shims are active. The empty Type array matches only the parameterless
                // constructor. The delegate receives the object being constructed.
                ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriter), null, ".ctor", typeof(void), new global::System.Type[0]);
            }
        }
    }
}
