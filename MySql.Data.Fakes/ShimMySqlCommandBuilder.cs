/*
 * Lets tests replace the behavior of MySqlCommandBuilder's constructors, methods and property
 * accessors with delegates through the Microsoft Fakes shim runtime. Each property setter hands
 * its delegate to ShimRuntime along with the target type, the member's name, its return type and
 * its parameter types. Together these pick out exactly one member, including which overload.
 * Instance properties pass the wrapped Instance, so the detour applies only to that one object,
 * while the static properties and the nested AllInstances class pass null, so it applies to every
 * object of the type. Behavior and its two helpers decide what happens for members left without a
 * delegate, and Bind routes interface calls on the shimmed object to another object.
 */
namespace MySql.Data.MySqlClient.Fakes
{
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Data.Common;
    using System.Diagnostics;
    using System.Reflection;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;


    /// <summary>Shim type for MySql.Data.MySqlClient.MySqlCommandBuilder</summary>
    [ShimClass(typeof(MySqlCommandBuilder))]
    [DebuggerDisplay("Correção de MySqlCommandBuilder")]
    [DebuggerNonUserCode]
    public class ShimMySqlCommandBuilder : ShimBase<MySqlCommandBuilder>
    {
        /// <summary>Default constructor for the MySqlCommandBuilder shim</summary>
        public ShimMySqlCommandBuilder() { }

        /// <summary>Initializes a shim for the given MySqlCommandBuilder instance</summary>
        /// <param name="instance">The instance to shim</param>
        public ShimMySqlCommandBuilder(MySqlCommandBuilder instance) : base(instance) { }

        /// <summary>Sets the current proxy behavior for all members of the MySqlCommandBuilder type</summary>
        public static void BehaveAsCurrent()
        {
            // Assigning through the write-only Behavior property attaches CurrentProxy as the
            // fallback for every member of MySqlCommandBuilder that has no delegate set.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the not-implemented behavior for all members of the MySqlCommandBuilder type</summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented attached, a member left without a delegate throws when called,
            // so an unexpected call fails the test instead of running the real code.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the shim behavior for all members of the MySqlCommandBuilder type
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The behavior is attached to the type as a whole rather than to Instance, so it
            // covers every object, static member and constructor; there is no getter, so the value
            // can't be read back here.
            set { ShimBehaviors.AttachToType(typeof(MySqlCommandBuilder), value); }
        }

        /// <summary>
        /// Binds the shim to the members of the given interface.
        /// </summary>
        public ShimMySqlCommandBuilder Bind(global::System.ComponentModel.IComponent target)
        {
            // The guard runs before binding, so a null target fails at once and names the
            // parameter instead of failing later inside the runtime.
            if (target == null) throw new ArgumentNullException("target");
            // Routes the IComponent members of the shimmed object to target, so calls made through
            // that interface run target's implementation.
            ShimRuntime.Bind<MySqlCommandBuilder, ShimMySqlCommandBuilder, IComponent>(this, target);
            // Returning this lets calls be chained, for example binding IComponent and then
            // IDisposable on the same shim.
            return this;
        }

        /// <summary>
        /// Binds the shim to the members of the given interface.
        /// </summary>
        public ShimMySqlCommandBuilder Bind(global::System.IDisposable target)
        {
            // Same null guard as the IComponent overload.
            if (target == null) throw new ArgumentNullException("target");
            // Only the IDisposable members are routed here, so Dispose on the shimmed object goes
            // to target and the IComponent members are left alone.
            ShimRuntime.Bind<MySqlCommandBuilder, ShimMySqlCommandBuilder, IDisposable>(this, target);
            // Returns this for chaining, as the other overload does.
            return this;
        }

        /// <summary>Sets the static fake behavior of the <see cref="ShimMySqlCommandBuilder.Constructor" /> method.</summary>
        public static FakesDelegates.Action<MySqlCommandBuilder> Constructor
        {
            // The attribute ties this setter to the public instance constructor named .ctor; the
            // overload is told apart only by the parameter types passed below.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Instance is null because no object exists before construction runs. The delegate
                // receives the new MySqlCommandBuilder as its only argument, and since no
                // parameter types follow typeof(void), the parameterless constructor is selected.
                ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, ".ctor", typeof(void));
            }
        }

        /// <summary>Sets the static fake behavior of the <see cref="ShimMySqlCommandBuilder.ConstructorMySqlDataAdapter" /> method.</summary>
        public static FakesDelegates.Action<MySqlCommandBuilder, MySqlDataAdapter> ConstructorMySqlDataAdapter
        {
            // Uses the same .ctor name as Constructor; only the MySqlDataAdapter parameter type on
            // the call below keeps the two overloads apart.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The delegate gets the object being built first and the adapter passed to the
                // constructor second, matching Action<MySqlCommandBuilder, MySqlDataAdapter>.
                ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, ".ctor", typeof(void), typeof(MySqlDataAdapter));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.ApplyParameterInfoDbParameterDataRowStatementTypeBoolean" /> method.</summary>
        public FakesDelegates.Action<DbParameter, DataRow, StatementType, bool> ApplyParameterInfoDbParameterDataRowStatementTypeBoolean
        {
            // NonPublic in the binding flags lets a test detour a member it could not call
            // directly.
            [ShimMethod("ApplyParameterInfo", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // Uncurrify turns the four-argument delegate into one that also takes the
                // MySqlCommandBuilder receiver first, which is the shape the runtime calls.
                // Passing Instance limits the detour to the object this shim wraps. The four
                // parameter types after typeof(void) must match the real signature in both order
                // and type.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, DbParameter, DataRow, StatementType, bool>(value), typeof(MySqlCommandBuilder), Instance, "ApplyParameterInfo", typeof(void), typeof(DbParameter), typeof(DataRow), typeof(StatementType), typeof(bool));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.CreateFinalSelect" /> method.</summary>
        public FakesDelegates.Action CreateFinalSelect
        {
            // The method has no parameters and no return value, so only its name and typeof(void)
            // identify it.
            [ShimMethod("CreateFinalSelect", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // After Uncurrify, the parameterless Action becomes Action<MySqlCommandBuilder>,
                // and the receiver is not passed on to the test's delegate.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder>(value), typeof(MySqlCommandBuilder), Instance, "CreateFinalSelect", typeof(void));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.DataAdapterGet" /> method.</summary>
        public FakesDelegates.Func<MySqlDataAdapter> DataAdapterGet
        {
            // A property getter is shimmed through its accessor method, which is named get_
            // followed by the property name.
            [ShimMethod("get_DataAdapter", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // typeof(MySqlDataAdapter) is the return type, and no parameter types follow,
                // matching a getter.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, MySqlDataAdapter>(value), typeof(MySqlCommandBuilder), Instance, "get_DataAdapter", typeof(MySqlDataAdapter));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.DataAdapterSetMySqlDataAdapter" /> method.</summary>
        public FakesDelegates.Action<MySqlDataAdapter> DataAdapterSetMySqlDataAdapter
        {
            // The setter accessor is detoured separately from the getter, so shimming one leaves
            // the other running the real code.
            [ShimMethod("set_DataAdapter", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // For a setter the return type is void and the single parameter is the value being
                // assigned.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, MySqlDataAdapter>(value), typeof(MySqlCommandBuilder), Instance, "set_DataAdapter", typeof(void), typeof(MySqlDataAdapter));
            }
        }

        /// <summary>Sets the static fake behavior of the <see cref="ShimMySqlCommandBuilder.DeriveParametersMySqlCommand" /> method.</summary>
        public static FakesDelegates.Action<MySqlCommand> DeriveParametersMySqlCommand
        {
            // The target is static, so this property is static too and no instance is involved.
            [ShimMethod("DeriveParameters", BindingFlags.Static | BindingFlags.Public)]
            set
            {
                // SetShimPublicStatic takes no instance argument, and the delegate is used as
                // given, without Uncurrify, because a static method has no receiver; the delegate
                // gets the MySqlCommand passed to DeriveParameters.
                ShimRuntime.SetShimPublicStatic(value, typeof(MySqlCommandBuilder), "DeriveParameters", typeof(void), typeof(MySqlCommand));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetDeleteCommand" /> method.</summary>
        public FakesDelegates.Func<MySqlCommand> GetDeleteCommand
        {
            // Lets a test return its own MySqlCommand from GetDeleteCommand on this one object.
            [ShimMethod("GetDeleteCommand", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Func<MySqlCommand> becomes Func<MySqlCommandBuilder, MySqlCommand>; other
                // objects of the type are not covered by this setter and need AllInstances.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, MySqlCommand>(value), typeof(MySqlCommandBuilder), Instance, "GetDeleteCommand", typeof(MySqlCommand));
            }
        }

        /// <summary>Sets the static fake behavior of the <see cref="ShimMySqlCommandBuilder.GetDirectionDataRow" /> method.</summary>
        public static FakesDelegates.Func<DataRow, ParameterDirection> GetDirectionDataRow
        {
            // A non-public static member is detoured for every caller, because a static has no
            // instance to filter on.
            [ShimMethod("GetDirection", BindingFlags.Static | BindingFlags.NonPublic)]
            set
            {
                // For a static, the return type comes right after the name, here
                // ParameterDirection, followed by the DataRow parameter type.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(MySqlCommandBuilder), "GetDirection", typeof(ParameterDirection), typeof(DataRow));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetInsertCommand" /> method.</summary>
        public FakesDelegates.Func<MySqlCommand> GetInsertCommand
        {
            // This sits alongside GetDeleteCommand and GetUpdateCommand, and each of the three is
            // shimmed on its own.
            [ShimMethod("GetInsertCommand", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Same shape as GetDeleteCommand: no parameters, a MySqlCommand return, limited to
                // Instance.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, MySqlCommand>(value), typeof(MySqlCommandBuilder), Instance, "GetInsertCommand", typeof(MySqlCommand));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetParameterNameInt32" /> method.</summary>
        public FakesDelegates.Func<int, string> GetParameterNameInt32
        {
            // GetParameterName has two overloads in this class; this property targets the one
            // taking an int.
            [ShimMethod("GetParameterName", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // typeof(int) as the sole parameter type selects the int overload; the string
                // overload is untouched by this setter.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, int, string>(value), typeof(MySqlCommandBuilder), Instance, "GetParameterName", typeof(string), typeof(int));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetParameterNameString" /> method.</summary>
        public FakesDelegates.Func<string, string> GetParameterNameString
        {
            // This has the same method name as the int overload, and the parameter type list below
            // decides which one is hooked.
            [ShimMethod("GetParameterName", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // Func<string, string> has the same shape as QuoteIdentifierString, so only the
                // method name string tells the two detours apart.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, string, string>(value), typeof(MySqlCommandBuilder), Instance, "GetParameterName", typeof(string), typeof(string));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetParameterPlaceholderInt32" /> method.</summary>
        public FakesDelegates.Func<int, string> GetParameterPlaceholderInt32
        {
            // Only an int overload of GetParameterPlaceholder is exposed in this class.
            [ShimMethod("GetParameterPlaceholder", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // The int argument the caller passes reaches the delegate, and the string the
                // delegate returns is what the caller gets.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, int, string>(value), typeof(MySqlCommandBuilder), Instance, "GetParameterPlaceholder", typeof(string), typeof(int));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetUpdateCommand" /> method.</summary>
        public FakesDelegates.Func<MySqlCommand> GetUpdateCommand
        {
            // Third of the command getters, following the same pattern as the insert and delete
            // ones.
            [ShimMethod("GetUpdateCommand", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // A delegate set here replaces GetUpdateCommand only on the object held in
                // Instance.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, MySqlCommand>(value), typeof(MySqlCommandBuilder), Instance, "GetUpdateCommand", typeof(MySqlCommand));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.InitializeCommandDbCommand" /> method.</summary>
        public FakesDelegates.Func<DbCommand, DbCommand> InitializeCommandDbCommand
        {
            // InitializeCommand both takes and returns a DbCommand, so the return type and the
            // parameter type below are the same.
            [ShimMethod("InitializeCommand", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // The first typeof(DbCommand) is the return type and the second is the one
                // parameter; the delegate receives the command passed in, and its return value is
                // what callers of InitializeCommand get.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, DbCommand, DbCommand>(value), typeof(MySqlCommandBuilder), Instance, "InitializeCommand", typeof(DbCommand), typeof(DbCommand));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.QuoteIdentifierString" /> method.</summary>
        public FakesDelegates.Func<string, string> QuoteIdentifierString
        {
            // Unlike GetParameterName, this member is public, hence BindingFlags.Public here and
            // SetShimPublicInstance below.
            [ShimMethod("QuoteIdentifier", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The delegate receives the identifier string, and its return value replaces the
                // result of QuoteIdentifier for this object.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, string, string>(value), typeof(MySqlCommandBuilder), Instance, "QuoteIdentifier", typeof(string), typeof(string));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.RefreshSchema" /> method.</summary>
        public FakesDelegates.Action RefreshSchema
        {
            // Takes and returns nothing, so an empty delegate turns RefreshSchema into a no-op for
            // this object.
            [ShimMethod("RefreshSchema", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // As with CreateFinalSelect, Uncurrify turns the parameterless Action into
                // Action<MySqlCommandBuilder>.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder>(value), typeof(MySqlCommandBuilder), Instance, "RefreshSchema", typeof(void));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.ReturnGeneratedIdentifiersGet" /> method.</summary>
        public FakesDelegates.Func<bool> ReturnGeneratedIdentifiersGet
        {
            // The getter of ReturnGeneratedIdentifiers is shimmed through
            // get_ReturnGeneratedIdentifiers.
            [ShimMethod("get_ReturnGeneratedIdentifiers", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The bool the delegate returns is what callers read from the property on this
                // object.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, bool>(value), typeof(MySqlCommandBuilder), Instance, "get_ReturnGeneratedIdentifiers", typeof(bool));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.ReturnGeneratedIdentifiersSetBoolean" /> method.</summary>
        public FakesDelegates.Action<bool> ReturnGeneratedIdentifiersSetBoolean
        {
            // Once this setter is shimmed the real setter no longer runs, so an unshimmed getter
            // keeps returning the old value.
            [ShimMethod("set_ReturnGeneratedIdentifiers", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The single bool parameter is the value being assigned.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, bool>(value), typeof(MySqlCommandBuilder), Instance, "set_ReturnGeneratedIdentifiers", typeof(void), typeof(bool));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.RowUpdatingObjectMySqlRowUpdatingEventArgs" /> method.</summary>
        public FakesDelegates.Action<object, MySqlRowUpdatingEventArgs> RowUpdatingObjectMySqlRowUpdatingEventArgs
        {
            // The handler takes a sender and a MySqlRowUpdatingEventArgs, the usual event-handler
            // shape, and is reached only with NonPublic.
            [ShimMethod("RowUpdating", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // The parameter types are listed in order, object then MySqlRowUpdatingEventArgs,
                // and the delegate receives the arguments in that order.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, object, MySqlRowUpdatingEventArgs>(value), typeof(MySqlCommandBuilder), Instance, "RowUpdating", typeof(void), typeof(object), typeof(MySqlRowUpdatingEventArgs));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.SetRowUpdatingHandlerDbDataAdapter" /> method.</summary>
        public FakesDelegates.Action<DbDataAdapter> SetRowUpdatingHandlerDbDataAdapter
        {
            // The parameter is the base DbDataAdapter type, not MySqlDataAdapter, so the type
            // passed below must be DbDataAdapter to match.
            [ShimMethod("SetRowUpdatingHandler", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // Detours SetRowUpdatingHandler on this object only, and the delegate gets the
                // adapter argument.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, DbDataAdapter>(value), typeof(MySqlCommandBuilder), Instance, "SetRowUpdatingHandler", typeof(void), typeof(DbDataAdapter));
            }
        }

        /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.UnquoteIdentifierString" /> method.</summary>
        public FakesDelegates.Func<string, string> UnquoteIdentifierString
        {
            // This is the counterpart of QuoteIdentifierString, with the same Func<string, string>
            // shape.
            [ShimMethod("UnquoteIdentifier", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The delegate's return value replaces the result of UnquoteIdentifier for this
                // object.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlCommandBuilder, string, string>(value), typeof(MySqlCommandBuilder), Instance, "UnquoteIdentifier", typeof(string), typeof(string));
            }
        }

        /// <summary>Shims for all instances of MySql.Data.MySqlClient.MySqlCommandBuilder</summary>
        public static class AllInstances
        {
            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.ApplyParameterInfoDbParameterDataRowStatementTypeBoolean" /> method.</summary>
            public static FakesDelegates.Action<MySqlCommandBuilder, DbParameter, DataRow, StatementType, bool> ApplyParameterInfoDbParameterDataRowStatementTypeBoolean
            {
                // In AllInstances every property is static, and each delegate takes the
                // MySqlCommandBuilder receiver explicitly as its first parameter, so one delegate
                // can tell which object made the call.
                [ShimMethod("ApplyParameterInfo", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // null in place of Instance applies the detour to every MySqlCommandBuilder;
                    // no Uncurrify is needed because the delegate already takes the receiver
                    // first.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlCommandBuilder), null, "ApplyParameterInfo", typeof(void), typeof(DbParameter), typeof(DataRow), typeof(StatementType), typeof(bool));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.CreateFinalSelect" /> method.</summary>
            public static FakesDelegates.Action<MySqlCommandBuilder> CreateFinalSelect
            {
                // The receiver is the only parameter, since CreateFinalSelect itself has none.
                [ShimMethod("CreateFinalSelect", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // Passes the delegate straight to the runtime with a null instance, so every
                    // object's CreateFinalSelect is replaced.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlCommandBuilder), null, "CreateFinalSelect", typeof(void));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.DataAdapterGet" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, MySqlDataAdapter> DataAdapterGet
            {
                // The delegate maps each builder to the adapter its DataAdapter getter should
                // report.
                [ShimMethod("get_DataAdapter", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // typeof(MySqlDataAdapter) is the return type, and there are no parameter
                    // types after it.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "get_DataAdapter", typeof(MySqlDataAdapter));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.DataAdapterSetMySqlDataAdapter" /> method.</summary>
            public static FakesDelegates.Action<MySqlCommandBuilder, MySqlDataAdapter> DataAdapterSetMySqlDataAdapter
            {
                // Replaces the DataAdapter setter on every object, and the delegate gets the
                // builder and the assigned adapter.
                [ShimMethod("set_DataAdapter", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The void return plus one MySqlDataAdapter parameter matches the setter's
                    // signature.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "set_DataAdapter", typeof(void), typeof(MySqlDataAdapter));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetDeleteCommand" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, MySqlCommand> GetDeleteCommand
            {
                // A test can return a different command per builder by inspecting the first
                // argument.
                [ShimMethod("GetDeleteCommand", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // With a null instance this covers all objects; no parameter types follow the
                    // MySqlCommand return type.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "GetDeleteCommand", typeof(MySqlCommand));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetInsertCommand" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, MySqlCommand> GetInsertCommand
            {
                // Same shape as the all-instances GetDeleteCommand: a builder in, a MySqlCommand
                // out.
                [ShimMethod("GetInsertCommand", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Hooks GetInsertCommand for every object of the type.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "GetInsertCommand", typeof(MySqlCommand));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetParameterNameInt32" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, int, string> GetParameterNameInt32
            {
                // Targets the int overload of GetParameterName across all objects.
                [ShimMethod("GetParameterName", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // typeof(int) after the string return type is what selects this overload over
                    // the string one.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlCommandBuilder), null, "GetParameterName", typeof(string), typeof(int));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetParameterNameString" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, string, string> GetParameterNameString
            {
                // Targets the string overload; the delegate gets the builder and the string
                // argument.
                [ShimMethod("GetParameterName", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // The second typeof(string) is the parameter type, and the first is the return
                    // type.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlCommandBuilder), null, "GetParameterName", typeof(string), typeof(string));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetParameterPlaceholderInt32" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, int, string> GetParameterPlaceholderInt32
            {
                // The delegate gets the builder and the int, and returns the placeholder string.
                [ShimMethod("GetParameterPlaceholder", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // Only this overload, taking an int, is named for GetParameterPlaceholder.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlCommandBuilder), null, "GetParameterPlaceholder", typeof(string), typeof(int));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.GetUpdateCommand" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, MySqlCommand> GetUpdateCommand
            {
                // The last of the three command getters in AllInstances.
                [ShimMethod("GetUpdateCommand", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Hooks GetUpdateCommand on every object, with no parameters besides the
                    // receiver.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "GetUpdateCommand", typeof(MySqlCommand));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.InitializeCommandDbCommand" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, DbCommand, DbCommand> InitializeCommandDbCommand
            {
                // The delegate gets the builder and the command passed in, and returns the
                // DbCommand callers receive.
                [ShimMethod("InitializeCommand", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // The return type and the single parameter type are both DbCommand.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlCommandBuilder), null, "InitializeCommand", typeof(DbCommand), typeof(DbCommand));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.QuoteIdentifierString" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, string, string> QuoteIdentifierString
            {
                // Replaces QuoteIdentifier on all objects; the delegate maps builder and
                // identifier to the returned string.
                [ShimMethod("QuoteIdentifier", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // A public instance member, hence SetShimPublicInstance.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "QuoteIdentifier", typeof(string), typeof(string));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.RefreshSchema" /> method.</summary>
            public static FakesDelegates.Action<MySqlCommandBuilder> RefreshSchema
            {
                // The receiver is the only argument, since RefreshSchema takes none.
                [ShimMethod("RefreshSchema", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // With a void return and no parameters, only the name identifies the member.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "RefreshSchema", typeof(void));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.ReturnGeneratedIdentifiersGet" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, bool> ReturnGeneratedIdentifiersGet
            {
                // The bool returned here is what every object reports from
                // ReturnGeneratedIdentifiers.
                [ShimMethod("get_ReturnGeneratedIdentifiers", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Covers the getter only; the setter below is shimmed separately.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "get_ReturnGeneratedIdentifiers", typeof(bool));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.ReturnGeneratedIdentifiersSetBoolean" /> method.</summary>
            public static FakesDelegates.Action<MySqlCommandBuilder, bool> ReturnGeneratedIdentifiersSetBoolean
            {
                // The delegate gets the builder and the bool being assigned.
                [ShimMethod("set_ReturnGeneratedIdentifiers", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // One bool parameter after the void return matches the setter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "set_ReturnGeneratedIdentifiers", typeof(void), typeof(bool));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.RowUpdatingObjectMySqlRowUpdatingEventArgs" /> method.</summary>
            public static FakesDelegates.Action<MySqlCommandBuilder, object, MySqlRowUpdatingEventArgs> RowUpdatingObjectMySqlRowUpdatingEventArgs
            {
                // The delegate gets the builder, the sender and the event args, in that order.
                [ShimMethod("RowUpdating", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // Parameter types must stay in the order object, MySqlRowUpdatingEventArgs to
                    // match the handler.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlCommandBuilder), null, "RowUpdating", typeof(void), typeof(object), typeof(MySqlRowUpdatingEventArgs));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.SetRowUpdatingHandlerDbDataAdapter" /> method.</summary>
            public static FakesDelegates.Action<MySqlCommandBuilder, DbDataAdapter> SetRowUpdatingHandlerDbDataAdapter
            {
                // The adapter parameter is typed as the base DbDataAdapter, as in the per-instance
                // property.
                [ShimMethod("SetRowUpdatingHandler", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // Hooks SetRowUpdatingHandler on every object of the type.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlCommandBuilder), null, "SetRowUpdatingHandler", typeof(void), typeof(DbDataAdapter));
                }
            }

            /// <summary>Sets the fake behavior of the <see cref="ShimMySqlCommandBuilder.UnquoteIdentifierString" /> method.</summary>
            public static FakesDelegates.Func<MySqlCommandBuilder, string, string> UnquoteIdentifierString
            {
                // The counterpart of the all-instances QuoteIdentifierString.
                [ShimMethod("UnquoteIdentifier", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The last detour in this class; as with the others in AllInstances, it
                    // applies to every MySqlCommandBuilder.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlCommandBuilder), null, "UnquoteIdentifier", typeof(string), typeof(string));
                }
            }
        }
    }
}
