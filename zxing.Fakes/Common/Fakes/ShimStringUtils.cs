namespace ZXing.Common.Fakes {
    using global::Microsoft.QualityTools.Testing.Fakes;
    using global::Microsoft.QualityTools.Testing.Fakes.Shims;
    using global::System;
    using global::System.Collections.Generic;
    using global::System.Linq;
    using global::System.Text;
    using global::System.Threading.Tasks;
    
    
    /// <summary>
    /// Shim de StringUtils
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de StringUtils")]
    [ShimClassAttribute(typeof(ZXing.Common.StringUtils))]
    public sealed class ShimStringUtils : ShimBase {
        
        /// <summary>
        /// Constructor que acepta la clase <see cref="ZXing.Common.StringUtils" />.
        /// </summary>
        private ShimStringUtils() : 
                base(typeof(ZXing.Common.StringUtils)) {
        }
        
        /// <summary>
        /// Configurar el shim para <see cref="P:ZXing.Common.StringUtils.Constructor" /> para usar la implementación predeterminada actual.
        /// </summary>
        public static void BehaveAsCurrent() {
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Configura el shim para <see cref="P:ZXing.Common.StringUtils.Constructor" /> que no se ha implementado.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Comportamiento shim usado cuando no hay ningún comportamiento establecido para <see cref="T:ZXing.Common.StringUtils" />.
        /// </summary>
        public static IShimBehavior Behavior {
            set {
                // The sealed shim has a private constructor and cannot wrap an instance. Only
                // type-wide behavior and static detours exist for StringUtils.
                ShimBehaviors.AttachToType(typeof(ZXing.Common.StringUtils), value);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.StringUtils.StaticConstructor" />.
        /// </summary>
        public static FakesDelegates.Action StaticConstructor {
            [ShimMethod(".cctor", 40)]
            set {
                // Replacing the type initializer leaves any static fields it would set at their
                // defaults unless the delegate sets them.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.Common.StringUtils), ".cctor", typeof(void), new System.Type[0]);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.StringUtils.guessEncodingByteArrayIDictionaryOfDecodeHintTypeObject" />.
        /// </summary>
        public static FakesDelegates.Func<byte[], System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, string> guessEncodingByteArrayIDictionaryOfDecodeHintTypeObject {
            [ShimMethod("guessEncoding", 24)]
            set {
                // While shims are active, every guessEncoding call returns the delegate's string.
                // The byte array and hints dictionary reach the delegate exactly as the caller
                // passed them.
                ShimRuntime.SetShimPublicStatic(value, typeof(ZXing.Common.StringUtils), "guessEncoding", typeof(string), new System.Type[] { typeof(System.Byte[]), typeof(System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>) });
            }
        }
    }
}
