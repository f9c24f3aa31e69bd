/*
 * Lets a test replace members of BarcodeWriterGeneric<TOutput> with delegates, either for the one
 * object a shim wraps or for every object of the constructed generic type. Each settable property
 * passes its delegate to ShimRuntime.SetShimPublicInstance along with the target type, the member
 * name, its return type and its parameter types, and together these pick exactly one constructor,
 * accessor or method. Instance-level properties adapt a receiver-free delegate with
 * FakesExtensions.Uncurrify and pass base.Instance. The nested AllInstances class takes delegates
 * that receive the object explicitly and passes null. Behavior and its two helpers decide what
 * happens for members that were given no delegate.
 */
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
    /// <summary>Shim para BarcodeWriterGeneric`1</summary>
    [ShimClass(typeof(BarcodeWriterGeneric<>))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de BarcodeWriterGeneric`1")]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    public class ShimBarcodeWriterGeneric<TOutput> : ShimBase<BarcodeWriterGeneric<TOutput>> {
        
        /// <summary>Inicializa una nueva instancia del shim.</summary>
        public ShimBarcodeWriterGeneric() {
        }
        
        /// <summary>Inicializa una nueva instancia del shim para la instancia indicada.</summary>
        public ShimBarcodeWriterGeneric(BarcodeWriterGeneric<TOutput> instance) : base(instance) {
        }
        
        /// <summary>Establece el comportamiento ShimBehaviors.CurrentProxy para todos los métodos del tipo shim.</summary>
        public static void BehaveAsCurrent() {
            // Goes through the Behavior setter, so the behavior is attached to the same
            // constructed type that every member shim of this class uses.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Establece el comportamiento ShimBehaviors.NotImplemented para todos los métodos del tipo shim.</summary>
        public static void BehaveAsNotImplemented() {
            // Members left without a delegate then raise an exception when called instead of
            // running, which makes calls a test did not plan for visible.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Establece el comportamiento para todos los métodos del tipo shim.</summary>
        public static IShimBehavior Behavior {
            // Only a setter exists, so the attached behavior cannot be read back through this
            // property.
            set {
                // This is the constructed type for this shim's TOutput, not the open definition
                // named in the ShimClass attribute. ShimBarcodeWriterGeneric<Bitmap> and
                // ShimBarcodeWriterGeneric<SvgImage> therefore attach behaviors to two different
                // types.
                ShimBehaviors.AttachToType(typeof(BarcodeWriterGeneric<TOutput>), value);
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
        public ShimBarcodeWriterGeneric<TOutput> Bind(IBarcodeWriterGeneric<TOutput> target) {
            // The null check runs before the runtime is called, so a null target fails here with
            // an ArgumentNullException naming target and nothing is registered.
            if ((target == null)) {
                throw new System.ArgumentNullException("target");
            }
            // The type arguments name the shimmed class, this shim class and the interface whose
            // members are redirected to target. IBarcodeWriterGeneric<TOutput> is the only
            // interface this shim offers for binding.
            ShimRuntime.Bind<BarcodeWriterGeneric<TOutput>, ShimBarcodeWriterGeneric<TOutput>, IBarcodeWriterGeneric<TOutput>>(this, target);
            // Returning the shim itself lets a test chain the call, e.g. new
            // ShimBarcodeWriterGeneric<Bitmap>(writer).Bind(fake).
            return this;
        }

        /// <summary>Shim para BarcodeWriterGeneric`1</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeWriterGeneric<TOutput>> Constructor {
            [ShimMethod(".ctor", 20)]
            set {
                // A null instance, a void return and an empty Type array select the parameterless
                // constructor for every new object of this constructed type. The delegate receives
                // the object being built, so a test can set it up or wrap it in a shim of its own.
                ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, ".ctor", typeof(void), new global::System.Type[0]);
            }
        }
        
        /// <summary>Shim para propiedad Options</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.EncodingOptions> OptionsGet {
            [ShimMethod("get_Options", 20)]
            set {
                // Uncurrify widens the Func<EncodingOptions> a test supplies into a delegate that
                // also takes the BarcodeWriterGeneric<TOutput> receiver. Passing base.Instance
                // confines the detour to the wrapped object, and the empty Type array selects the
                // getter.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, ZXing.Common.EncodingOptions>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "get_Options", typeof(ZXing.Common.EncodingOptions), new global::System.Type[0]);
            }
        }
        
        /// <summary>Shim para propiedad Options</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.EncodingOptions> OptionsSetEncodingOptions {
            [ShimMethod("set_Options", 20)]
            set {
                // get_Options and set_Options are separate methods, so each needs its own shim.
                // The setter is matched by a void return and a one-element Type array holding
                // EncodingOptions, where the getter's array is empty.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, ZXing.Common.EncodingOptions>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "set_Options", typeof(void), new global::System.Type[] { typeof(ZXing.Common.EncodingOptions) });
            }
        }
        
        /// <summary>Shim para propiedad Format</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.BarcodeFormat> FormatGet {
            [ShimMethod("get_Format", 20)]
            set {
                // Follows the Options pattern: the receiver-free Func<BarcodeFormat> is widened by
                // Uncurrify and tied to base.Instance, so only the wrapped writer reports the
                // faked format.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, ZXing.BarcodeFormat>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "get_Format", typeof(ZXing.BarcodeFormat), new global::System.Type[0]);
            }
        }
        
        /// <summary>Shim para propiedad Format</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.BarcodeFormat> FormatSetBarcodeFormat {
            [ShimMethod("set_Format", 20)]
            set {
                // A one-element Type array with BarcodeFormat and a void return select set_Format
                // rather than get_Format.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, ZXing.BarcodeFormat>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "set_Format", typeof(void), new global::System.Type[] { typeof(ZXing.BarcodeFormat) });
            }
        }
        
        /// <summary>Shim para propiedad Renderer</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Rendering.IBarcodeRenderer<TOutput>> RendererGet {
            [ShimMethod("get_Renderer", 20)]
            set {
                // The return type is IBarcodeRenderer<TOutput>, built from this shim's type
                // argument. For TOutput = Bitmap, the faked getter must therefore supply an
                // IBarcodeRenderer<Bitmap>.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, ZXing.Rendering.IBarcodeRenderer<TOutput>>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "get_Renderer", typeof(ZXing.Rendering.IBarcodeRenderer<TOutput>), new global::System.Type[0]);
            }
        }
        
        /// <summary>Shim para propiedad Renderer</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Rendering.IBarcodeRenderer<TOutput>> RendererSetIBarcodeRendererOfT0 {
            [ShimMethod("set_Renderer", 20)]
            set {
                // The parameter type passed must be the same constructed IBarcodeRenderer<TOutput>
                // as in the getter, or set_Renderer would not be matched.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, ZXing.Rendering.IBarcodeRenderer<TOutput>>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "set_Renderer", typeof(void), new global::System.Type[] { typeof(ZXing.Rendering.IBarcodeRenderer<TOutput>) });
            }
        }
        
        /// <summary>Shim para propiedad Encoder</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Writer> EncoderGet {
            [ShimMethod("get_Encoder", 20)]
            set {
                // Encoder is typed as ZXing.Writer, so both the return type and the Uncurrify type
                // arguments use Writer.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, ZXing.Writer>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "get_Encoder", typeof(ZXing.Writer), new global::System.Type[0]);
            }
        }
        
        /// <summary>Shim para propiedad Encoder</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Writer> EncoderSetWriter {
            [ShimMethod("set_Encoder", 20)]
            set {
                // Matches set_Encoder by its single Writer parameter and void return; only the
                // wrapped instance is affected.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, ZXing.Writer>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "set_Encoder", typeof(void), new global::System.Type[] { typeof(ZXing.Writer) });
            }
        }
        
        /// <summary>Shim para Write</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix, TOutput> WriteBitMatrix {
            [ShimMethod("Write", 20)]
            set {
                // Write has two overloads with the same name and return type TOutput. Only this
                // Type array, holding BitMatrix, tells the runtime which overload this delegate
                // replaces.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, ZXing.Common.BitMatrix, TOutput>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "Write", typeof(TOutput), new global::System.Type[] { typeof(ZXing.Common.BitMatrix) });
            }
        }
        
        /// <summary>Shim para Write</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, TOutput> WriteString {
            [ShimMethod("Write", 20)]
            set {
                // This is the string overload of Write. It differs from WriteBitMatrix only in
                // typeof(string) in the parameter array, so swapping the two arrays would detour
                // the wrong overload.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, string, TOutput>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "Write", typeof(TOutput), new global::System.Type[] { typeof(string) });
            }
        }
        
        /// <summary>Shim para Encode</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, ZXing.Common.BitMatrix> EncodeString {
            [ShimMethod("Encode", 20)]
            set {
                // Encode also takes a string, like WriteString, but has a different name and
                // returns BitMatrix. Name, return type and parameter types together keep these two
                // detours apart.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<BarcodeWriterGeneric<TOutput>, string, ZXing.Common.BitMatrix>(value), typeof(BarcodeWriterGeneric<TOutput>), base.Instance, "Encode", typeof(ZXing.Common.BitMatrix), new global::System.Type[] { typeof(string) });
            }
        }
        
        /// <summary>
        /// <para>Proporciona acceso de todas las instancias a los fakes</para>
        /// </summary>
        public static class AllInstances {
            
            /// <summary>Shim para propiedad Options</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeWriterGeneric<TOutput>, ZXing.Common.EncodingOptions> OptionsGet {
                [ShimMethod("get_Options", 20)]
                set {
                    // No Uncurrify is needed here: the AllInstances delegate already takes the
                    // receiver as its first argument. A null instance makes the detour apply to
                    // every BarcodeWriterGeneric<TOutput> object instead of one wrapped object.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "get_Options", typeof(ZXing.Common.EncodingOptions), new global::System.Type[0]);
                }
            }
            
            /// <summary>Shim para propiedad Options</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeWriterGeneric<TOutput>, ZXing.Common.EncodingOptions> OptionsSetEncodingOptions {
                [ShimMethod("set_Options", 20)]
                set {
                    // The delegate gets both the target object and the new EncodingOptions, so one
                    // handler can tell apart calls made on different writers.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "set_Options", typeof(void), new global::System.Type[] { typeof(ZXing.Common.EncodingOptions) });
                }
            }
            
            /// <summary>Shim para propiedad Format</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeWriterGeneric<TOutput>, ZXing.BarcodeFormat> FormatGet {
                [ShimMethod("get_Format", 20)]
                set {
                    // Applies to all objects of this constructed type. A getter shim set on one
                    // wrapped instance through FormatGet targets only that object.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "get_Format", typeof(ZXing.BarcodeFormat), new global::System.Type[0]);
                }
            }
            
            /// <summary>Shim para propiedad Format</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeWriterGeneric<TOutput>, ZXing.BarcodeFormat> FormatSetBarcodeFormat {
                [ShimMethod("set_Format", 20)]
                set {
                    // The Type array must list BarcodeFormat to reach set_Format. An empty array
                    // paired with a BarcodeFormat return type selects the getter instead.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "set_Format", typeof(void), new global::System.Type[] { typeof(ZXing.BarcodeFormat) });
                }
            }
            
            /// <summary>Shim para propiedad Renderer</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeWriterGeneric<TOutput>, ZXing.Rendering.IBarcodeRenderer<TOutput>> RendererGet {
                [ShimMethod("get_Renderer", 20)]
                set {
                    // With TOutput fixed by the enclosing class, AllInstances for
                    // ShimBarcodeWriterGeneric<Bitmap>.AllInstances reaches only writers whose
                    // TOutput is Bitmap.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "get_Renderer", typeof(ZXing.Rendering.IBarcodeRenderer<TOutput>), new global::System.Type[0]);
                }
            }
            
            /// <summary>Shim para propiedad Renderer</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeWriterGeneric<TOutput>, ZXing.Rendering.IBarcodeRenderer<TOutput>> RendererSetIBarcodeRendererOfT0 {
                [ShimMethod("set_Renderer", 20)]
                set {
                    // The parameter array carries the same constructed renderer type as the
                    // getter, matching set_Renderer's single argument.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "set_Renderer", typeof(void), new global::System.Type[] { typeof(ZXing.Rendering.IBarcodeRenderer<TOutput>) });
                }
            }
            
            /// <summary>Shim para propiedad Encoder</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeWriterGeneric<TOutput>, ZXing.Writer> EncoderGet {
                [ShimMethod("get_Encoder", 20)]
                set {
                    // Every object's get_Encoder is replaced, and the delegate can return a
                    // different Writer per receiver it is given.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "get_Encoder", typeof(ZXing.Writer), new global::System.Type[0]);
                }
            }
            
            /// <summary>Shim para propiedad Encoder</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeWriterGeneric<TOutput>, ZXing.Writer> EncoderSetWriter {
                [ShimMethod("set_Encoder", 20)]
                set {
                    // Matched by a void return and one Writer parameter, for all objects rather
                    // than one.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "set_Encoder", typeof(void), new global::System.Type[] { typeof(ZXing.Writer) });
                }
            }
            
            /// <summary>Shim para Write</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeWriterGeneric<TOutput>, ZXing.Common.BitMatrix, TOutput> WriteBitMatrix {
                [ShimMethod("Write", 20)]
                set {
                    // As with the instance shim, typeof(BitMatrix) in the parameter array
                    // separates this Write overload from the string one.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "Write", typeof(TOutput), new global::System.Type[] { typeof(ZXing.Common.BitMatrix) });
                }
            }
            
            /// <summary>Shim para Write</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeWriterGeneric<TOutput>, string, TOutput> WriteString {
                [ShimMethod("Write", 20)]
                set {
                    // Together with WriteBitMatrix, both Write overloads can be replaced for all
                    // instances independently, each keyed by its own parameter type.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "Write", typeof(TOutput), new global::System.Type[] { typeof(string) });
                }
            }
            
            /// <summary>Shim para Encode</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeWriterGeneric<TOutput>, string, ZXing.Common.BitMatrix> EncodeString {
                [ShimMethod("Encode", 20)]
                set {
                    // Replaces Encode for every object; the delegate receives the writer and the
                    // string and must return the BitMatrix it would have produced.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeWriterGeneric<TOutput>), null, "Encode", typeof(ZXing.Common.BitMatrix), new global::System.Type[] { typeof(string) });
                }
            }
        }
    }
}
