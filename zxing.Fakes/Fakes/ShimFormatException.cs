namespace ZXing.Fakes
{
    using System.Runtime.Serialization;
    using System.Diagnostics;
    using System.Reflection;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;


    /// <summary>
    /// Shim para ZXing.FormatException
    /// </summary>
    [ShimClass(typeof(FormatException))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de FormatException")]
    public class ShimFormatException : ShimBase<FormatException>
    {
        /// <summary>
        /// Crea una nueva instancia de la clase <see cref="ShimFormatException" />.
        /// </summary>
        public ShimFormatException() { }
        /// <summary>
        /// Crea una nueva instancia de la clase <see cref="ShimFormatException" />, administrando la instancia proporcionada.
        /// </summary>
        /// <param name="instance">Instancia para la que se van a establecer shims</param>
        public ShimFormatException(FormatException instance) : base(instance) { }
        /// <summary>
        /// Cambia la propiedad <see cref="Behavior" /> de shim a <see cref="ShimBehaviors.CurrentProxy" />.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // This is a type-wide setting for FormatException. An unshimmed member follows
            // ShimBehaviors.Current.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>
        /// Cambia la propiedad <see cref="Behavior" /> de shim a <see cref="ShimBehaviors.NotImplemented" />.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>
        /// Establece el comportamiento de los shims de esta clase
        /// </summary>
        public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(FormatException), value); } }
        /// <summary>
        /// Enlaza los miembros de la interfaz indicada a este shim.
        /// </summary>
        /// <returns>Este shim.</returns>
        /// <param name="target">System.Runtime.Serialization.ISerializable</param>
        public ShimFormatException Bind(ISerializable target)
        {
            // A null target is rejected before anything is bound, so a failed call leaves the shim
            // unchanged.
            if (target == null)
            {
                throw new System.ArgumentNullException("target");
            }
            // This routes the ISerializable members of the shimmed exception to target. Returning
            // this lets Bind be chained after construction.
            ShimRuntime.Bind<FormatException, ShimFormatException, ISerializable>(this, target);
            return this;
        }
        /// <summary>
        /// Establece el shim para el método con el mismo nombre.
        /// </summary>
        public static FakesDelegates.Action<FormatException> Constructor
        {
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // This parameterless constructor is non-public. The shim applies to every
                // FormatException built while it is set.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(FormatException), null, ".ctor", typeof(void), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim para el método con el mismo nombre.
        /// </summary>
        public static FakesDelegates.Func<FormatException> InstanceGet
        {
            [ShimMethod("get_Instance", BindingFlags.Static | BindingFlags.Public)]
            set
            {
                // get_Instance is static, so no instance is passed. The delegate's result is
                // returned to every caller of FormatException.Instance.
                ShimRuntime.SetShimPublicStatic(value, typeof(FormatException), "get_Instance", typeof(FormatException), new System.Type[] {});
            }
        }
        /// <summary>
        /// Establece el shim para el método con el mismo nombre.
        /// </summary>
        public static FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", BindingFlags.Static | BindingFlags.NonPublic)]
            set
            {
                // A type initializer runs at most once per application domain, so this replacement
                // only has an effect if it is set before FormatException is first initialized.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(FormatException), ".cctor", typeof(void), new System.Type[] {});
            }
        }
    }
}
