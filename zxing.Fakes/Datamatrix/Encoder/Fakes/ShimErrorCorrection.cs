using Microsoft.QualityTools.Testing.Fakes;
using System;

namespace ZXing.Datamatrix.Encoder.Fakes
{
    /// <summary>Shim de ErrorCorrection</summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [System.Diagnostics.DebuggerDisplay("Shim de ErrorCorrection")]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(ErrorCorrection))]
    public sealed class ShimErrorCorrection : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase
    {
        /// <summary>
        /// This class is sealed with a private constructor because every member is static and there
        /// is no object to wrap. base(typeof(ErrorCorrection)) only names the target type.
        /// </summary>
        private ShimErrorCorrection() : base(typeof(ErrorCorrection)) { }

        /// <summary>Establece un ShimBehavior usando el valor de propiedad devuelto por CurrentBehavior. El ShimBehavior del constructor se establece en CurrentBehavior, si es distinto de null; en caso contrario, se establece en Fallthrough.</summary>
        public static void BehaveAsCurrent()
        {
            // Unshimmed ErrorCorrection members defer to ShimBehaviors.Current each time they are
            // called.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Establece un ShimBehavior para indicar que se produce una excepción NotImplementedException cuando se utiliza un método duplicado sin un comportamiento ejecutado.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Any ErrorCorrection member without a delegate throws NotImplementedException after
            // this.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Asigna el ShimBehavior a todos los métodos del tipo duplicado.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // This is write-only, with nothing stored here to read back.
            set
            {
                // This attaches to the whole ErrorCorrection type and takes effect only inside an
                // active ShimsContext.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ErrorCorrection), value);
            }
        }

        /// <summary>Interceptado para los métodos estáticos y de constructor.</summary>
        /// <param name="value">Invocado el generador estático el método static().</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado.</returns>
        /// <remarks>Comportamiento predeterminado: Invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // A static constructor runs at most once per application domain. This shim only
            // matters if it is set before ErrorCorrection is first touched. If it replaces that
            // run, static fields stay at default values for the rest of the domain, even after the
            // ShimsContext ends.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".cctor", 40)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ErrorCorrection), ".cctor", typeof(void), new System.Type[] { });
            }
        }

        /// <summary>Interceptado para métodos estáticos.</summary>
        /// <param name="value">Invocado el método createECCBlock(String,Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o el valor de la invocación al método original si se estableció un método de override.</returns>
        /// <remarks>Comportamiento predeterminado: Invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String, Int32, System.String> createECCBlockStringInt32
        {
            // createECCBlock has two overloads. Only the type array tells them apart, so this one
            // must keep (string, int).
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("createECCBlock", 40)]
            set
            {
                // This is non-public and static, hence SetShimNonPublicStatic, with no instance
                // argument.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ErrorCorrection), "createECCBlock", typeof(string), new System.Type[] { typeof(string), typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos estáticos.</summary>
        /// <param name="value">Invocado el método createECCBlock(String,Int32,Int32,Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o el valor de la invocación al método original si se estableció un método de override.</returns>
        /// <remarks>Comportamiento predeterminado: Invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String, Int32, Int32, Int32, System.String> createECCBlockStringInt32Int32Int32
        {
            // This is the four-parameter overload. Its delegate and type array must both list
            // (string, int, int, int).
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("createECCBlock", 40)]
            set
            {
                // The return type typeof(string) must match both overloads for either shim to
                // bind.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ErrorCorrection), "createECCBlock", typeof(string), new System.Type[] { typeof(string), typeof(int), typeof(int), typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos estáticos.</summary>
        /// <param name="value">Invocado el método encodeECC200(String,SymbolInfo).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o el valor de la invocación al método original si se estableció un método de override.</returns>
        /// <remarks>Comportamiento predeterminado: Invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String, SymbolInfo, System.String> encodeECC200StringSymbolInfo
        {
            // encodeECC200 is public and static, so its attribute value and setter differ from the
            // non-public createECCBlock shims.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encodeECC200", 24)]
            set
            {
                // The type array must name SymbolInfo exactly for this overload to be selected.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(ErrorCorrection), "encodeECC200", typeof(string), new System.Type[] { typeof(string), typeof(SymbolInfo) });
            }
        }
    }
}
