using System;
using Microsoft.QualityTools.Testing.Fakes;
using MySql.Data.MySqlClient;

namespace MySql.Data.MySqlClient.Fakes
{
    /// <summary>
    /// Correção na instância do Type "MySql.Data.MySqlClient.MySqlClientFactory" para comportamento de teste.
    /// </summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::MySql.Data.MySqlClient.MySqlClientFactory))]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Correção de MySqlClientFactory")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class ShimMySqlClientFactory : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.MySqlClientFactory>
    {
        /// <summary>
        /// Inicializa uma nova instância da classe <see cref="ShimMySqlClientFactory" />, dando suporte apenas à criação de instâncias falsas.
        /// </summary>
        public ShimMySqlClientFactory()
        {
        }

        /// <summary>
        /// Inicializa uma nova instância  da classe  <see cref="ShimMySqlClientFactory" />
        /// para a instância informada.
        /// </summary>
        public ShimMySqlClientFactory(global::MySql.Data.MySqlClient.MySqlClientFactory instance) : 
                base(instance)
        {
        }

        /// <summary>
        /// Define o valor do delegado de comportamento para o comportamento atual, em que as chamadas que não possuem stubs são direcionadas para a implementação original do método.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Calls without a replacement fall through to the real MySqlClientFactory code. A test
            // can therefore replace one factory method and still use the others normally.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Define o valor do delegado de comportamento para o comportamento ausente, em que a maioria das chamadas que não possuem stubs resultará em uma exceção.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Calls without a replacement stop instead of running the real code. A test that
            // reaches a member it did not replace then fails at that call rather than touching a
            // real database client.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Define o valor do delegado de comportamento, de modo que o comportamento possa ser aplicado ao escopo do teste.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The property is write-only. The current behaviour cannot be read back from here and
            // restored later.
            set
            {
                // The behaviour is attached to the whole type rather than to one instance. It
                // covers every member of MySqlClientFactory that has no explicit replacement.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), value);
            }
        }

        /// <summary>
        /// Apontando para conveniência de correção de método para obter o comportamento futuro de "MySql.Data.MySqlClient.MySqlClientFactory.get_CanCreateDataSourceEnumerator".
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CanCreateDataSourceEnumeratorGet
        {
            // The attribute names the target method this setter replaces. Keep it in step with the
            // string passed to the runtime below, since the two are not checked against each other
            // here.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CanCreateDataSourceEnumerator", 20)]
            set
            {
                // Uncurrify turns the parameterless delegate into one that takes the
                // MySqlClientFactory receiver, which is the shape the runtime calls for an
                // instance method. Passing this.Instance limits the replacement to the wrapped
                // object, so other factories keep their own behaviour. The empty Type array
                // selects the overload with no parameters. The name and the bool return type must
                // match the getter's metadata exactly, or no method is matched.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlClientFactory, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), this.Instance, "get_CanCreateDataSourceEnumerator", typeof(bool), new System.Type[] {  });
            }
        }

        /// <summary>
        /// Apontando para conveniência de correção de método para o comportamento futuro.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlClientFactory> Constructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The receiver is null, so the replacement runs for every construction of
                // MySqlClientFactory, not for one object. The delegate receives the object being
                // built, which is why this setter is static and has no per-instance form. As with
                // every setter here, the replacement only takes effect while a ShimsContext is
                // open.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), null, ".ctor", typeof(void), new System.Type[] {  });
            }
        }

        /// <summary>
        /// Apontando para conveniência de correção de método para obter o comportamento futuro de "MySql.Data.MySqlClient.MySqlClientFactory.CreateCommand".
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbCommand> CreateCommand
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateCommand", 20)]
            set
            {
                // The return type given is DbCommand, the base type the factory method declares,
                // not a MySql-specific command type. A different type here would not match the
                // method's signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbCommand>(), typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), this.Instance, "CreateCommand", typeof(global::System.Data.Common.DbCommand), new System.Type[] {  });
            }
        }

        /// <summary>
        /// Apontando para conveniência de correção de método para obter o comportamento futuro de "MySql.Data.MySqlClient.MySqlClientFactory.CreateCommandBuilder".
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbCommandBuilder> CreateCommandBuilder
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateCommandBuilder", 20)]
            set
            {
                // The return type is the base DbCommandBuilder that the factory method declares.
                // The replacement applies only to the wrapped instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbCommandBuilder>(), typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), this.Instance, "CreateCommandBuilder", typeof(global::System.Data.Common.DbCommandBuilder), new System.Type[] {  });
            }
        }

        /// <summary>
        /// Apontando para conveniência de correção de método para obter o comportamento futuro de "MySql.Data.MySqlClient.MySqlClientFactory.CreateConnection".
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbConnection> CreateConnection
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateConnection", 20)]
            set
            {
                // The return type is the base DbConnection that the factory method declares. The
                // replacement applies only to the wrapped instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbConnection>(), typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), this.Instance, "CreateConnection", typeof(global::System.Data.Common.DbConnection), new System.Type[] {  });
            }
        }

        /// <summary>
        /// Apontando para conveniência de correção de método para obter o comportamento futuro de "MySql.Data.MySqlClient.MySqlClientFactory.CreateConnectionStringBuilder".
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbConnectionStringBuilder> CreateConnectionStringBuilder
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateConnectionStringBuilder", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbConnectionStringBuilder>(), typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), this.Instance, "CreateConnectionStringBuilder", typeof(global::System.Data.Common.DbConnectionStringBuilder), new System.Type[] {  });
            }
        }

        /// <summary>
        /// Apontando para conveniência de correção de método para obter o comportamento futuro de "MySql.Data.MySqlClient.MySqlClientFactory.CreateDataAdapter".
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbDataAdapter> CreateDataAdapter
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateDataAdapter", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbDataAdapter>(), typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), this.Instance, "CreateDataAdapter", typeof(global::System.Data.Common.DbDataAdapter), new System.Type[] {  });
            }
        }

        /// <summary>
        /// Apontando para conveniência de correção de método para obter o comportamento futuro de "MySql.Data.MySqlClient.MySqlClientFactory.CreateParameter".
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbParameter> CreateParameter
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateParameter", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), this.Instance, "CreateParameter", typeof(global::System.Data.Common.DbParameter), new System.Type[] {  });
            }
        }

        /// <summary>
        /// Apontando para conveniência de correção de método para o comportamento futuro.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // ".cctor" is the metadata name of the type initializer. The runtime runs a type
            // initializer at most once per application domain, so a replacement set after the type
            // has been initialized cannot affect that run.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // The type initializer is private and static, so it is registered through the
                // non-public static entry with no receiver. The Action takes no arguments because
                // a type initializer has none.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), ".cctor", typeof(void), new System.Type[] {  });
            }
        }

        /// <summary>
        /// Correções aplicadas a todas as instâncias de "MySql.Data.MySqlClient.MySqlClientFactory".
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Define a correção de "MySql.Data.MySqlClient.MySqlClientFactory.get_CanCreateDataSourceEnumerator" para todas as instâncias.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlClientFactory, bool> CanCreateDataSourceEnumeratorGet
            {
                // The getter's metadata name keeps the get_ prefix. This string and the one passed
                // to the runtime below must both use it.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CanCreateDataSourceEnumerator", 20)]
                set
                {
                    // A null receiver makes this replacement apply to all instances. The delegate
                    // already takes the factory as its first argument, so no Uncurrify is needed,
                    // unlike the per-instance setter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), null, "get_CanCreateDataSourceEnumerator", typeof(bool), new System.Type[] {  });
                }
            }

            /// <summary>
            /// Define a correção de "MySql.Data.MySqlClient.MySqlClientFactory.CreateCommand" para todas as instâncias.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbCommand> CreateCommand
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateCommand", 20)]
                set
                {
                    // A null receiver applies this CreateCommand replacement to every factory. It
                    // replaces the same target as the per-instance CreateCommand setter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), null, "CreateCommand", typeof(global::System.Data.Common.DbCommand), new System.Type[] {  });
                }
            }

            /// <summary>
            /// Define a correção de "MySql.Data.MySqlClient.MySqlClientFactory.CreateCommandBuilder" para todas as instâncias.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbCommandBuilder> CreateCommandBuilder
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateCommandBuilder", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), null, "CreateCommandBuilder", typeof(global::System.Data.Common.DbCommandBuilder), new System.Type[] {  });
                }
            }

            /// <summary>
            /// Define a correção de "MySql.Data.MySqlClient.MySqlClientFactory.CreateConnection" para todas as instâncias.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbConnection> CreateConnection
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateConnection", 20)]
                set
                {
                    // A null receiver applies this CreateConnection replacement to every factory.
                    // It replaces the same target as the per-instance CreateConnection setter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), null, "CreateConnection", typeof(global::System.Data.Common.DbConnection), new System.Type[] {  });
                }
            }

            /// <summary>
            /// Define a correção de "MySql.Data.MySqlClient.MySqlClientFactory.CreateConnectionStringBuilder" para todas as instâncias.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbConnectionStringBuilder> CreateConnectionStringBuilder
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateConnectionStringBuilder", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), null, "CreateConnectionStringBuilder", typeof(global::System.Data.Common.DbConnectionStringBuilder), new System.Type[] {  });
                }
            }

            /// <summary>
            /// Define a correção de "MySql.Data.MySqlClient.MySqlClientFactory.CreateDataAdapter" para todas as instâncias.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbDataAdapter> CreateDataAdapter
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateDataAdapter", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), null, "CreateDataAdapter", typeof(global::System.Data.Common.DbDataAdapter), new System.Type[] {  });
                }
            }

            /// <summary>
            /// Define a correção de "MySql.Data.MySqlClient.MySqlClientFactory.CreateParameter" para todas as instâncias.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlClientFactory, global::System.Data.Common.DbParameter> CreateParameter
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("CreateParameter", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlClientFactory), null, "CreateParameter", typeof(global::System.Data.Common.DbParameter), new System.Type[] {  });
                }
            }
        }
    }
}
