using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security;

namespace MySql.Data.MySqlClient.Fakes
{
    #pragma warning disable 1591

    /// <summary>Shim type for <see cref="T:MySql.Data.MySqlClient.MySqlInfoMessageEventArgs" />.</summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Correção de MySqlInfoMessageEventArgs")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::MySql.Data.MySqlClient.MySqlInfoMessageEventArgs))]
    public class ShimMySqlInfoMessageEventArgs : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.MySqlInfoMessageEventArgs>
    {
        /// <summary>Inicializa uma nova correção sem instância.</summary>
        public ShimMySqlInfoMessageEventArgs()
        {
        }
        
        /// <summary>Inicializa uma nova correção para a instância indicada.</summary>
        /// <param name="instance">Instância a corrigir.</param>
        public ShimMySqlInfoMessageEventArgs(global::MySql.Data.MySqlClient.MySqlInfoMessageEventArgs instance) : base(instance)
        {
        }
        
        /// <summary>Faz com que os métodos sem correção chamem a implementação original.</summary>
        public static void BehaveAsCurrent()
        {
            // Members of MySqlInfoMessageEventArgs without a detour fall through to the real code,
            // so only the members a test shims change.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Faz com que os métodos sem correção gerem uma exceção de método não implementado.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Members without a detour throw when called instead of running real code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Define o comportamento padrão para os métodos de correção (retornar valores padrão ou deixar de implementar).</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Applies to the type as a whole and to every instance. Each assignment replaces
                // the previous fallback.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlInfoMessageEventArgs), value);
            }
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlInfoMessageEventArgs> Constructor
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Public lookup with an empty Type array targets only the parameterless
                // constructor. No instance is passed, so every new MySqlInfoMessageEventArgs runs
                // the detour.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlInfoMessageEventArgs), null, ".ctor", typeof(void), new global::System.Type[] { });
            }
        }
    }
}
