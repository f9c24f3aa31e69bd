namespace ZXing.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System.Runtime.Serialization;

    /// <summary>
    /// Un shim (simular) el tipo <see cref="T:global::ZXing.ReaderException" />.
    /// </summary>
    /// <remarks>Los shims se generan automáticamente y sólo pueden usarse en el contexto de una prueba unitaria que usa el framework de pruebas unitarias de código de Visual Studio.</remarks>
    [System.Diagnostics.DebuggerDisplay("Shim de ReaderException")]
    [System.Diagnostics.DebuggerNonUserCode]
    [ShimClass(typeof(global::ZXing.ReaderException))]
    public partial class ShimReaderException : ShimBase<ReaderException>
    {
        /// <summary>
        /// Inicializa una nueva instancia del shim.
        /// </summary>
        public ShimReaderException()
        {
        }

        /// <summary>
        /// Inicializa una nueva instancia del shim para la instancia indicada.
        /// </summary>
        public ShimReaderException(ReaderException instance) : base(instance)
        {
        }

        /// <summary>
        /// Asigna el comportamiento 'Current' a todos los miembros del tipo sin shim.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Asigna el comportamiento 'NotImplemented' a todos los miembros del tipo sin shim.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Asigna el comportamiento de todos los miembros del tipo sin shim.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                // Applies to all unshimmed members of ReaderException, not only the wrapped
                // instance.
                ShimBehaviors.AttachToType(typeof(ReaderException), value);
            }
        }

        /// <summary>
        /// Enlaza los miembros de la interfaz ISerializable al shim.
        /// </summary>
        /// <param name="target">Implementación de la interfaz a enlazar.</param>
        /// <returns>El propio shim.</returns>
        public ShimReaderException Bind(ISerializable target)
        {
            // A null target is rejected before anything is bound, so the shim is left unchanged.
            if (target == null) throw new global::System.ArgumentNullException("target");
            // The ISerializable members of this shim's instance are diverted to target's
            // implementation.
            ShimRuntime.Bind<ReaderException, ShimReaderException, ISerializable>(this, target);
            // Returning the shim lets a test chain Bind with further setup.
            return this;
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.ReaderException.#ctor" />.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ReaderException> Constructor
        {
            [ShimMethod(".ctor", 36)]
            set
            {
                // The empty type array selects the parameterless constructor. The null instance
                // diverts every construction.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(ReaderException), null, ".ctor", typeof(void), new System.Type[0]);
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="P:ZXing.ReaderException.Instance" />.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ReaderException> InstanceGet
        {
            [ShimMethod("get_Instance", 24)]
            set
            {
                // Every caller of ReaderException.Instance gets the replacement's result.
                ShimRuntime.SetShimPublicStatic(value, typeof(ReaderException), "get_Instance", typeof(ReaderException), new System.Type[0]);
            }
        }

        /// <summary>
        /// Un shim (simular) <see cref="M:ZXing.ReaderException.#cctor" />.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", 40)]
            set
            {
                // A static constructor runs at most once. A replacement assigned after the type
                // has been initialised has no effect on that run.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ReaderException), ".cctor", typeof(void), new System.Type[0]);
            }
        }
    }
}
