namespace MySql.Data.MySqlClient.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Collections.Specialized;
    using System.Diagnostics;


    /// <summary>Correção de MySqlBulkLoader</summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay(@"Correção de MySqlBulkLoader")]
    [ShimClass(typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader))]
    public class ShimMySqlBulkLoader : ShimBase<global::MySql.Data.MySqlClient.MySqlBulkLoader>
    {
        /// <summary>
        /// Cria uma nova correção.
        /// </summary>
        public ShimMySqlBulkLoader() { }

        /// <summary>
        /// Cria uma nova correção da instância.
        /// </summary>
        /// <param name="instance">
        /// A instância para a qual a correção é criada.
        /// </param>
        public ShimMySqlBulkLoader(MySqlBulkLoader instance) : base(instance) { }

        /// <summary>
        /// Altera o dimensionador padrão de correções para instâncias do tipo <see cref="ShimMySqlBulkLoader"/> para ter um comportamento padrão, no qual todos os métodos não implementados chamam o original.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // This applies to the whole type, not only to the instance this shim wraps. After this
            // call, any MySqlBulkLoader member without a delegate runs its real code on every
            // object, Load included. A test that forgets to shim Load therefore runs the real
            // load.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>
        /// Altera o dimensionador padrão de correções para instâncias do tipo <see cref="ShimMySqlBulkLoader"/> para ter um comportamento padrão, no qual todos os métodos não implementados lançam uma exceção.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // This is the opposite policy, and it also covers the whole type. Any member left
            // without a delegate throws when called, so an unexpected call fails the test instead
            // of reaching the real component.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Obtém ou define o comportamento da correção.</summary>
        /// <returns>O comportamento da correção.</returns>
        public static IShimBehavior Behavior
        {
            // There is only a setter, so a test cannot read back which policy is in force. It has
            // to assign the policy again if it depends on it.
            set {
                // The policy is attached to the type rather than to Instance, so it reaches
                // objects this shim was never bound to.
                ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), value);
            }
        }



        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.BuildSqlCommand()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.BuildSqlCommand()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> BuildSqlCommand
        {
            // This is the only instance member marked 36 instead of 20. It registers through the
            // non-public call below because BuildSqlCommand is not public on MySqlBulkLoader. The
            // attribute value and the registration call have to stay paired.
            [ShimMethod("BuildSqlCommand", 36)]
            set {
                // The test's delegate has no loader parameter, because it is tied to this one
                // Instance. Uncurrify is applied before registration. The AllInstances form passes
                // its delegate unchanged, because that delegate's first parameter already receives
                // the loader.
                ShimRuntime.SetShimNonPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "BuildSqlCommand", typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.CharacterSet.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.CharacterSet.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> CharacterSetGet
        {
            // The attribute and the registration call name the member separately, here
            // get_CharacterSet. Both strings must stay identical, so the attribute describes the
            // member that is actually replaced.
            [ShimMethod("get_CharacterSet", 20)]
            set {
                // After the member name come the return type and then the parameter types. A
                // getter lists only its return type. A setter lists typeof(void) followed by the
                // value's type. Together with the name, this list picks out exactly one member, so
                // it must match the real signature.
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_CharacterSet", typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.CharacterSet.set(System.String)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.CharacterSet.set(System.String)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> CharacterSetSetString
        {
            // Replacing the setter leaves get_CharacterSet running its real code, so a value
            // passed here is not seen by readers of the property. For a round trip, shim both
            // accessors and keep the value in a variable the two delegates share.
            [ShimMethod("set_CharacterSet", 20)]
            set {
                // For the per-instance form, the Action receives only the new value. The object it
                // belongs to is implied by Instance.
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_CharacterSet", typeof(void), typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Columns.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Columns.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<StringCollection> ColumnsGet
        {
            // Columns hands out a StringCollection by reference, so code that adds names through
            // the getter writes into whatever the delegate returns. If the delegate builds a new
            // collection on each call, every addition is lost. Return one captured collection to
            // inspect what the code under test added.
            [ShimMethod("get_Columns", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_Columns", typeof(global::System.Collections.Specialized.StringCollection));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.ConflictOption.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.ConflictOption.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption> ConflictOptionGet
        {
            // The delegate may return any MySqlBulkLoaderConflictOption value, including one that
            // is not a named member. C# does not range-check enum values, and nothing here checks
            // them either.
            [ShimMethod("get_ConflictOption", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_ConflictOption", typeof(global::MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.ConflictOption.set(MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.ConflictOption.set(MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption> ConflictOptionSetMySqlBulkLoaderConflictOption
        {
            // Shimming this setter does not change what get_ConflictOption returns; only a
            // separate ConflictOptionGet delegate does that.
            [ShimMethod("set_ConflictOption", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_ConflictOption", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Connection.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Connection.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlConnection> ConnectionGet
        {
            // Whatever the delegate returns is handed to the caller as the connection, null or an
            // unopened connection included. No check happens on this path.
            [ShimMethod("get_Connection", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_Connection", typeof(global::MySql.Data.MySqlClient.MySqlConnection));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Connection.set(MySql.Data.MySqlClient.MySqlConnection)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Connection.set(MySql.Data.MySqlClient.MySqlConnection)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlConnection> ConnectionSetMySqlConnection
        {
            // A delegate here receives the connection the caller assigns, which is the usual point
            // to capture it for later assertions.
            [ShimMethod("set_Connection", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_Connection", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlConnection));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.#ctor(MySql.Data.MySqlClient.MySqlConnection)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.#ctor(MySql.Data.MySqlClient.MySqlConnection)" />.</returns>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlBulkLoader, MySqlConnection> ConstructorMySqlConnection
        {
            // This is static and bound to no instance, because no object exists yet when it is
            // set. It replaces the constructor for every MySqlBulkLoader created while it is
            // registered.
            [ShimMethod(".ctor", 20)]
            set {
                // Unlike the other instance-level members, the delegate is passed without
                // Uncurrify. Its first parameter receives the object being built and its second
                // the connection argument, the same shape as the AllInstances members.
                // Constructing a ShimMySqlBulkLoader around that first argument lets a test bind
                // per-instance shims to loaders created inside the code under test.
                ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, ".ctor", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlConnection));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.EscapeCharacter.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.EscapeCharacter.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<char> EscapeCharacterGet
        {
            // The delegate's char is returned as is, so a test decides which escape character the
            // caller sees.
            [ShimMethod("get_EscapeCharacter", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_EscapeCharacter", typeof(char));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.EscapeCharacter.set(System.Char)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.EscapeCharacter.set(System.Char)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<char> EscapeCharacterSetChar
        {
            // This does not affect get_EscapeCharacter; shim that getter as well if the caller
            // reads back what it stored.
            [ShimMethod("set_EscapeCharacter", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_EscapeCharacter", typeof(void), typeof(char));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Expressions.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Expressions.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<StringCollection> ExpressionsGet
        {
            // As with Columns, the caller mutates whatever collection this returns. A fresh
            // collection per call discards every expression added through it.
            [ShimMethod("get_Expressions", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_Expressions", typeof(global::System.Collections.Specialized.StringCollection));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationCharacter.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationCharacter.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<char> FieldQuotationCharacterGet
        {
            [ShimMethod("get_FieldQuotationCharacter", 20)]
            set {
                // This registers only the getter. FieldQuotationCharacterSetChar is a separate
                // member with its own registration.
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_FieldQuotationCharacter", typeof(char));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationCharacter.set(System.Char)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationCharacter.set(System.Char)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<char> FieldQuotationCharacterSetChar
        {
            [ShimMethod("set_FieldQuotationCharacter", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_FieldQuotationCharacter", typeof(void), typeof(char));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationOptional.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationOptional.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> FieldQuotationOptionalGet
        {
            // The bool returned here replaces the real value for every caller of this instance's
            // getter.
            [ShimMethod("get_FieldQuotationOptional", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_FieldQuotationOptional", typeof(bool));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationOptional.set(System.Boolean)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationOptional.set(System.Boolean)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> FieldQuotationOptionalSetBoolean
        {
            [ShimMethod("set_FieldQuotationOptional", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_FieldQuotationOptional", typeof(void), typeof(bool));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldTerminator.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldTerminator.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> FieldTerminatorGet
        {
            // The delegate may return null or an empty string for the terminator. This
            // registration passes the value through without looking at it.
            [ShimMethod("get_FieldTerminator", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_FieldTerminator", typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldTerminator.set(System.String)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldTerminator.set(System.String)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> FieldTerminatorSetString
        {
            [ShimMethod("set_FieldTerminator", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_FieldTerminator", typeof(void), typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FileName.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FileName.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> FileNameGet
        {
            // Code that reads FileName through the property receives the delegate's value instead
            // of the one stored on the object.
            [ShimMethod("get_FileName", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_FileName", typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FileName.set(System.String)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FileName.set(System.String)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> FileNameSetString
        {
            // Assignments to FileName reach only the delegate. The getter keeps returning the real
            // stored value unless it is shimmed too.
            [ShimMethod("set_FileName", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_FileName", typeof(void), typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LinePrefix.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LinePrefix.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> LinePrefixGet
        {
            // The prefix string comes straight from the delegate, null included.
            [ShimMethod("get_LinePrefix", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_LinePrefix", typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LinePrefix.set(System.String)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LinePrefix.set(System.String)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> LinePrefixSetString
        {
            [ShimMethod("set_LinePrefix", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_LinePrefix", typeof(void), typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LineTerminator.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LineTerminator.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> LineTerminatorGet
        {
            // The terminator string comes straight from the delegate, null included.
            [ShimMethod("get_LineTerminator", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_LineTerminator", typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LineTerminator.set(System.String)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LineTerminator.set(System.String)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> LineTerminatorSetString
        {
            [ShimMethod("set_LineTerminator", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_LineTerminator", typeof(void), typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Load()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Load()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> Load
        {
            // With Load shimmed, the delegate's int is returned in place of the real result, and
            // the real body does not run. Nothing is sent to a server unless the delegate does it
            // itself. A BuildSqlCommand shim has no effect on such a call, because the real Load
            // that might call it is replaced.
            [ShimMethod("Load", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "Load", typeof(int));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Local.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Local.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> LocalGet
        {
            // The bool returned here is what callers of Local on this instance see.
            [ShimMethod("get_Local", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_Local", typeof(bool));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Local.set(System.Boolean)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Local.set(System.Boolean)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> LocalSetBoolean
        {
            // The flag passed to the setter reaches only the delegate. The getter reports the real
            // value unless LocalGet is also set.
            [ShimMethod("set_Local", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_Local", typeof(void), typeof(bool));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.NumberOfLinesToSkip.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.NumberOfLinesToSkip.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> NumberOfLinesToSkipGet
        {
            // Any int is accepted from the delegate, negative numbers included. No range check
            // happens here.
            [ShimMethod("get_NumberOfLinesToSkip", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_NumberOfLinesToSkip", typeof(int));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.NumberOfLinesToSkip.set(System.Int32)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.NumberOfLinesToSkip.set(System.Int32)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> NumberOfLinesToSkipSetInt32
        {
            // The int the caller passes reaches the delegate unchanged, whatever its sign.
            [ShimMethod("set_NumberOfLinesToSkip", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_NumberOfLinesToSkip", typeof(void), typeof(int));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Priority.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Priority.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlBulkLoaderPriority> PriorityGet
        {
            // As with ConflictOption, the delegate may return a MySqlBulkLoaderPriority value that
            // is not a named member.
            [ShimMethod("get_Priority", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_Priority", typeof(global::MySql.Data.MySqlClient.MySqlBulkLoaderPriority));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Priority.set(MySql.Data.MySqlClient.MySqlBulkLoaderPriority)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Priority.set(MySql.Data.MySqlClient.MySqlBulkLoaderPriority)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlBulkLoaderPriority> PrioritySetMySqlBulkLoaderPriority
        {
            [ShimMethod("set_Priority", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_Priority", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoaderPriority));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.TableName.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.TableName.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> TableNameGet
        {
            // The table name comes straight from the delegate. It is returned to callers without
            // validation.
            [ShimMethod("get_TableName", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_TableName", typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.TableName.set(System.String)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.TableName.set(System.String)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> TableNameSetString
        {
            [ShimMethod("set_TableName", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_TableName", typeof(void), typeof(string));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Timeout.get()" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Timeout.get()" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> TimeoutGet
        {
            // Any int is accepted from the delegate, zero and negative values included.
            [ShimMethod("get_Timeout", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "get_Timeout", typeof(int));
            }
        }

        /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Timeout.set(System.Int32)" />.</summary>
        /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Timeout.set(System.Int32)" />.</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> TimeoutSetInt32
        {
            // A delegate here only sees the value. It does not apply a timeout unless it also
            // stores the value for a shimmed getter.
            [ShimMethod("set_Timeout", 20)]
            set {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), Instance, "set_Timeout", typeof(void), typeof(int));
            }
        }




        /// <summary>
        /// Fornece um mecanismo para gerenciar correções para todas as instâncias desta classe.
        /// </summary>
        public static class AllInstances
        {





            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.BuildSqlCommand()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.BuildSqlCommand()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, string> BuildSqlCommand
            {
                // The members of AllInstances apply to every MySqlBulkLoader, and each delegate
                // receives the loader as its first parameter, so one delegate can tell objects
                // apart. BuildSqlCommand again pairs 36 with the non-public registration, as in
                // the per-instance form.
                [ShimMethod("BuildSqlCommand", 36)]
                set {
                    // A null target registers the delegate for all instances. No Uncurrify is
                    // needed, because the loader already arrives as an argument. There is no
                    // constructor entry in this class, because ConstructorMySqlConnection on the
                    // outer class already covers every new object.
                    ShimRuntime.SetShimNonPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "BuildSqlCommand", typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.CharacterSet.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.CharacterSet.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, string> CharacterSetGet
            {
                [ShimMethod("get_CharacterSet", 20)]
                set {
                    // The delegate sees which loader is being read, so it can return a different
                    // character set per object.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_CharacterSet", typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.CharacterSet.set(System.String)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.CharacterSet.set(System.String)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, string> CharacterSetSetString
            {
                [ShimMethod("set_CharacterSet", 20)]
                set {
                    // The first argument is the loader being assigned to and the second is the new
                    // value.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_CharacterSet", typeof(void), typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Columns.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Columns.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, StringCollection> ColumnsGet
            {
                [ShimMethod("get_Columns", 20)]
                set {
                    // One captured collection returned for every loader makes all loaders share
                    // the same column list. Keep a collection per loader, keyed by the first
                    // argument, to keep them apart.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_Columns", typeof(global::System.Collections.Specialized.StringCollection));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.ConflictOption.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.ConflictOption.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, global::MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption> ConflictOptionGet
            {
                [ShimMethod("get_ConflictOption", 20)]
                set {
                    // As in the per-instance form, enum values outside the named members pass
                    // through unchecked.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_ConflictOption", typeof(global::MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.ConflictOption.set(MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.ConflictOption.set(MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, global::MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption> ConflictOptionSetMySqlBulkLoaderConflictOption
            {
                [ShimMethod("set_ConflictOption", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_ConflictOption", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoaderConflictOption));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Connection.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Connection.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, MySqlConnection> ConnectionGet
            {
                [ShimMethod("get_Connection", 20)]
                set {
                    // Every loader gets the delegate's connection, including loaders the test
                    // never sees directly.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_Connection", typeof(global::MySql.Data.MySqlClient.MySqlConnection));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Connection.set(MySql.Data.MySqlClient.MySqlConnection)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Connection.set(MySql.Data.MySqlClient.MySqlConnection)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, MySqlConnection> ConnectionSetMySqlConnection
            {
                [ShimMethod("set_Connection", 20)]
                set {
                    // Assignments from all loaders funnel into this one delegate. Use the first
                    // argument to tell which loader set which connection.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_Connection", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlConnection));
                }
            }





            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.EscapeCharacter.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.EscapeCharacter.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, char> EscapeCharacterGet
            {
                [ShimMethod("get_EscapeCharacter", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_EscapeCharacter", typeof(char));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.EscapeCharacter.set(System.Char)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.EscapeCharacter.set(System.Char)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, char> EscapeCharacterSetChar
            {
                [ShimMethod("set_EscapeCharacter", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_EscapeCharacter", typeof(void), typeof(char));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Expressions.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Expressions.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, StringCollection> ExpressionsGet
            {
                [ShimMethod("get_Expressions", 20)]
                set {
                    // As with Columns, every loader that receives the same collection adds its
                    // expressions to it.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_Expressions", typeof(global::System.Collections.Specialized.StringCollection));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationCharacter.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationCharacter.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, char> FieldQuotationCharacterGet
            {
                [ShimMethod("get_FieldQuotationCharacter", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_FieldQuotationCharacter", typeof(char));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationCharacter.set(System.Char)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationCharacter.set(System.Char)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, char> FieldQuotationCharacterSetChar
            {
                [ShimMethod("set_FieldQuotationCharacter", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_FieldQuotationCharacter", typeof(void), typeof(char));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationOptional.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationOptional.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, bool> FieldQuotationOptionalGet
            {
                [ShimMethod("get_FieldQuotationOptional", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_FieldQuotationOptional", typeof(bool));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationOptional.set(System.Boolean)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldQuotationOptional.set(System.Boolean)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, bool> FieldQuotationOptionalSetBoolean
            {
                [ShimMethod("set_FieldQuotationOptional", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_FieldQuotationOptional", typeof(void), typeof(bool));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldTerminator.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldTerminator.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, string> FieldTerminatorGet
            {
                [ShimMethod("get_FieldTerminator", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_FieldTerminator", typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldTerminator.set(System.String)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FieldTerminator.set(System.String)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, string> FieldTerminatorSetString
            {
                [ShimMethod("set_FieldTerminator", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_FieldTerminator", typeof(void), typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FileName.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FileName.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, string> FileNameGet
            {
                [ShimMethod("get_FileName", 20)]
                set {
                    // Every loader reports the delegate's file name, so code that checks the name
                    // sees the test's value on all objects.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_FileName", typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FileName.set(System.String)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.FileName.set(System.String)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, string> FileNameSetString
            {
                [ShimMethod("set_FileName", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_FileName", typeof(void), typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LinePrefix.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LinePrefix.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, string> LinePrefixGet
            {
                [ShimMethod("get_LinePrefix", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_LinePrefix", typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LinePrefix.set(System.String)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LinePrefix.set(System.String)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, string> LinePrefixSetString
            {
                [ShimMethod("set_LinePrefix", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_LinePrefix", typeof(void), typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LineTerminator.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LineTerminator.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, string> LineTerminatorGet
            {
                [ShimMethod("get_LineTerminator", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_LineTerminator", typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LineTerminator.set(System.String)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.LineTerminator.set(System.String)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, string> LineTerminatorSetString
            {
                [ShimMethod("set_LineTerminator", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_LineTerminator", typeof(void), typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Load()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Load()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, int> Load
            {
                [ShimMethod("Load", 20)]
                set {
                    // Load on every loader, including ones created inside the code under test,
                    // returns the delegate's int without running the real body.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "Load", typeof(int));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Local.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Local.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, bool> LocalGet
            {
                [ShimMethod("get_Local", 20)]
                set {
                    // The first argument identifies the loader, so the delegate can return a
                    // different flag per object.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_Local", typeof(bool));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Local.set(System.Boolean)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Local.set(System.Boolean)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, bool> LocalSetBoolean
            {
                [ShimMethod("set_Local", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_Local", typeof(void), typeof(bool));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.NumberOfLinesToSkip.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.NumberOfLinesToSkip.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, int> NumberOfLinesToSkipGet
            {
                [ShimMethod("get_NumberOfLinesToSkip", 20)]
                set {
                    // Any int the delegate returns reaches every caller, negative values included.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_NumberOfLinesToSkip", typeof(int));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.NumberOfLinesToSkip.set(System.Int32)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.NumberOfLinesToSkip.set(System.Int32)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, int> NumberOfLinesToSkipSetInt32
            {
                [ShimMethod("set_NumberOfLinesToSkip", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_NumberOfLinesToSkip", typeof(void), typeof(int));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Priority.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Priority.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, global::MySql.Data.MySqlClient.MySqlBulkLoaderPriority> PriorityGet
            {
                [ShimMethod("get_Priority", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_Priority", typeof(global::MySql.Data.MySqlClient.MySqlBulkLoaderPriority));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Priority.set(MySql.Data.MySqlClient.MySqlBulkLoaderPriority)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Priority.set(MySql.Data.MySqlClient.MySqlBulkLoaderPriority)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, global::MySql.Data.MySqlClient.MySqlBulkLoaderPriority> PrioritySetMySqlBulkLoaderPriority
            {
                [ShimMethod("set_Priority", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_Priority", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlBulkLoaderPriority));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.TableName.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.TableName.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, string> TableNameGet
            {
                [ShimMethod("get_TableName", 20)]
                set {
                    // Every loader reports the table name the delegate returns for it.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_TableName", typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.TableName.set(System.String)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.TableName.set(System.String)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, string> TableNameSetString
            {
                [ShimMethod("set_TableName", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_TableName", typeof(void), typeof(string));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Timeout.get()" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Timeout.get()" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<MySqlBulkLoader, int> TimeoutGet
            {
                [ShimMethod("get_Timeout", 20)]
                set {
                    // Any int the delegate returns is handed to every caller, zero and negative
                    // values included.
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "get_Timeout", typeof(int));
                }
            }

            /// <summary>Obtém ou define a correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Timeout.set(System.Int32)" />.</summary>
            /// <returns>A correção apropriada para <see cref="M:MySql.Data.MySqlClient.MySqlBulkLoader.Timeout.set(System.Int32)" />.</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlBulkLoader, int> TimeoutSetInt32
            {
                [ShimMethod("set_Timeout", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(global::MySql.Data.MySqlClient.MySqlBulkLoader), null, "set_Timeout", typeof(void), typeof(int));
                }
            }


        }

    }
}
