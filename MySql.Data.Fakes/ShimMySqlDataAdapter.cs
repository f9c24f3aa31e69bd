using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using Microsoft.QualityTools.Testing.Fakes;

namespace MySql.Data.MySqlClient.Fakes
{
    /// <summary>
    /// Versão Shim para <see cref="MySqlDataAdapter" />.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(MySqlDataAdapter))]
    [global::System.Diagnostics.DebuggerDisplay("Correção de MySqlDataAdapter")]
    public partial class ShimMySqlDataAdapter : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<MySqlDataAdapter>
    {
        /// <summary>
        /// Inicializa uma nova instância do tipo <see cref="ShimMySqlDataAdapter" /> .
        /// </summary>
        public ShimMySqlDataAdapter()
        {
        }
        /// <summary>
        /// Inicializa uma nova instância do tipo <see cref="ShimMySqlDataAdapter" /> .
        /// </summary>
        /// <param name="instance">Definição de instância a ser corrigida(shimmed).</param>
        public ShimMySqlDataAdapter(MySqlDataAdapter instance) : base(instance)
        {
        }
        /// <summary>
        /// Define o comportamento shim como atual (delegando para o método real, neste caso).
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Attaches to the whole type, so every MySqlDataAdapter member without its own detour
            // runs the real code, on every instance and not only this shim's.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(MySqlDataAdapter), global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy);
        }
        /// <summary>
        /// Define o comportamento shim como Não Implementado (lança um NotImplementedException).
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // From here on, any member without a detour throws NotImplementedException, so a call
            // the test did not plan for fails at once instead of running the real code.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(MySqlDataAdapter), global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented);
        }
        /// <summary>
        /// Define o comportamento da instância de tipo Shim.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Same type-wide attachment as the two methods above; the value chosen decides
                // what all unshimmed members do.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(MySqlDataAdapter), value);
            }
        }
        /// <summary>
        /// Vincula a ação de correção da instância shim a um tipo específico.
        /// </summary>
        /// <param name="target">Tipo ao qual a instância de correção está vinculada.</param>
        /// <returns>A instância de correção atual.</returns>
        public global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter Bind(global::System.ComponentModel.IComponent target)
        {
            // The check runs before binding, so a null target fails with the parameter name and
            // nothing is bound.
            if (target == null) {
                    throw new global::System.ArgumentNullException("target");
            }
            // Calls the shimmed adapter receives through IComponent are routed to target; binding
            // one interface leaves the members of the others untouched.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter, System.ComponentModel.IComponent>(this, target);
            // Returns this so Bind calls for several interfaces can be chained on one shim.
            return this;
        }
        /// <summary>
        /// Vincula a ação de correção da instância shim a um tipo específico.
        /// </summary>
        /// <param name="target">Tipo ao qual a instância de correção está vinculada.</param>
        /// <returns>A instância de correção atual.</returns>
        public global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter Bind(global::System.Data.IDataAdapter target)
        {
            if (target == null) {
                    throw new global::System.ArgumentNullException("target");
            }
            // Routes only the IDataAdapter members; the IDbDataAdapter overload below needs its
            // own call.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter, System.Data.IDataAdapter>(this, target);
            return this;
        }
        /// <summary>
        /// Vincula a ação de correção da instância shim a um tipo específico.
        /// </summary>
        /// <param name="target">Tipo ao qual a instância de correção está vinculada.</param>
        /// <returns>A instância de correção atual.</returns>
        public global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter Bind(global::System.Data.IDbDataAdapter target)
        {
            if (target == null) {
                    throw new global::System.ArgumentNullException("target");
            }
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter, System.Data.IDbDataAdapter>(this, target);
            return this;
        }
        /// <summary>
        /// Vincula a ação de correção da instância shim a um tipo específico.
        /// </summary>
        /// <param name="target">Tipo ao qual a instância de correção está vinculada.</param>
        /// <returns>A instância de correção atual.</returns>
        public global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter Bind(global::System.ICloneable target)
        {
            if (target == null) {
                    throw new global::System.ArgumentNullException("target");
            }
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter, System.ICloneable>(this, target);
            return this;
        }
        /// <summary>
        /// Vincula a ação de correção da instância shim a um tipo específico.
        /// </summary>
        /// <param name="target">Tipo ao qual a instância de correção está vinculada.</param>
        /// <returns>A instância de correção atual.</returns>
        public global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter Bind(global::System.IDisposable target)
        {
            if (target == null) {
                    throw new global::System.ArgumentNullException("target");
            }
            // Each overload passes its own interface as the third type argument, and that type
            // alone decides which members are routed.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.Fakes.ShimMySqlDataAdapter, System.IDisposable>(this, target);
            return this;
        }
    }
}
#pragma warning restore 1591
