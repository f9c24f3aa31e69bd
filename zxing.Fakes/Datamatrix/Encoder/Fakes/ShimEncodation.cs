using Microsoft.QualityTools.Testing.Fakes;
using System;

namespace ZXing.Datamatrix.Encoder.Fakes
{
    /// <summary>Shim de Encodation</summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [System.Diagnostics.DebuggerDisplay("Shim de Encodation")]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(Encodation))]
    public class ShimEncodation : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<Encodation>
    {
        /// <summary>Inicializa una nueva instancia de la clase ShimEncodation mediante un proxy actual.</summary>
        public ShimEncodation()
        {
        }

        /// <summary>Inicializa una nueva instancia de la clase ShimEncodation mediante el proxy especificado.</summary>
        /// <param name="instance">Instancia que contiene el proxy.</param>
        public ShimEncodation(Encodation instance)
            :
                base(instance)
        {
        }

        /// <summary>Establece un ShimBehavior usando el valor de propiedad devuelto por CurrentBehavior. El ShimBehavior del constructor se establece en CurrentBehavior, si es distinto de null; en caso contrario, se establece en Fallthrough.</summary>
        public static void BehaveAsCurrent()
        {
            // Unshimmed Encodation members defer to ShimBehaviors.Current whenever they are
            // called.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Establece un ShimBehavior para indicar que se produce una excepción NotImplementedException cuando se utiliza un método duplicado sin un comportamiento ejecutado.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Unshimmed Encodation members throw NotImplementedException from here on.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Asigna el ShimBehavior a todos los métodos del tipo duplicado.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // This is write-only, because the behavior lives on the type, not in this class.
            set
            {
                // This affects every Encodation member lacking an explicit delegate, and only
                // inside an active ShimsContext.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(Encodation), value);
            }
        }

        /// <summary>Interceptado para los métodos estáticos y de constructor.</summary>
        /// <param name="value">Invocado el constructor predeterminado.</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado.</returns>
        /// <remarks>Comportamiento predeterminado: Invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Encodation> Constructor
        {
            // The delegate receives the new Encodation object. The real constructor body is
            // skipped for every instance made while this shim is set.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // The null instance makes this type-wide, and the empty array selects the
                // parameterless constructor.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(Encodation), null, ".ctor", typeof(void), new System.Type[] { });
            }
        }
    }
}
