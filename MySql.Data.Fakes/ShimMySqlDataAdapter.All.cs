/*
 * Routes calls on one MySqlDataAdapter, and calls to its constructors, to delegates supplied by a
 * test, using the Microsoft Fakes shim runtime. Each write-only property takes a delegate and
 * registers it with ShimRuntime. The registration names the member, its return type and its
 * parameter-type array. Instance properties first pass the delegate through
 * FakesExtensions.Uncurrify, which turns a delegate over the member's own parameters into one that
 * also takes the adapter as its first argument, and register it for this.Instance only. The four
 * constructor properties are static, already take the adapter first, and register with a null
 * instance. Shims take effect only inside a ShimsContext.
 */
using System;
using System.Data;
using System.Data.Common;
using Microsoft.QualityTools.Testing.Fakes;

namespace MySql.Data.MySqlClient.Fakes
{
    public partial class ShimMySqlDataAdapter : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<MySqlDataAdapter>

    {
        /// <summary>
        /// Defina a correção para AddToBatch(IDbCommand).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Data.IDbCommand, int> AddToBatchIDbCommand {
            // The ShimMethod attribute names the member being detoured. Throughout this file, 36
            // sits on members registered through SetShimNonPublicInstance and 20 on those
            // registered through SetShimPublicInstance, so keep the attribute and the setter call
            // in step when editing either.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("AddToBatch", 36)]
            set {
                // Uncurrify wraps the test's Func<IDbCommand,int> so the runtime can call it with
                // the adapter first. The single IDbCommand type and the Int32 return type pick out
                // AddToBatch, and passing this.Instance limits the detour to the wrapped adapter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::System.Data.IDbCommand, System.Int32>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "AddToBatch", typeof(System.Int32), new global::System.Type[] {typeof(System.Data.IDbCommand)});
            }
        }

        /// <summary>
        /// Defina a correção para ClearBatch().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action ClearBatch {
            // The attribute carries only the name. The overload is fixed by the empty Type array
            // in the setter below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ClearBatch", 36)]
            set {
                // After Uncurrify, the parameterless Action becomes an Action over the adapter.
                // The void return and empty Type array select the parameterless ClearBatch of this
                // instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "ClearBatch", typeof(void), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para MySqlDataAdapter().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlDataAdapter> Constructor {
            // All four constructor properties carry the same ".ctor" attribute, so the overloads
            // differ only in the Type arrays their setters pass.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // There is no Uncurrify here because the Action already takes the new
                // MySqlDataAdapter as its argument. The null instance means every adapter built
                // through the parameterless constructor runs this delegate instead of the real
                // constructor body, not only the adapter this shim wraps.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(MySqlDataAdapter), null, ".ctor", typeof(void), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para MySqlDataAdapter(MySqlCommand).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlCommand> ConstructorMySqlCommand {
            // The same ".ctor" name as the other constructor shims. The MySqlCommand entry in the
            // setter's array is what tells this overload apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // The single MySqlCommand entry selects the constructor that takes a command. The
                // delegate receives the new adapter followed by that command.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(MySqlDataAdapter), null, ".ctor", typeof(void), new global::System.Type[] {typeof(MySqlCommand)});
            }
        }

        /// <summary>
        /// Defina a correção para MySqlDataAdapter(System.String,MySqlConnection).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlDataAdapter, string, global::MySql.Data.MySqlClient.MySqlConnection> ConstructorStringMySqlConnection {
            // This shares the ".ctor" attribute with its siblings, so only the setter's Type array
            // keeps it distinct.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // Order in the Type array matters: String then MySqlConnection must match the
                // constructor's parameter order. The delegate's second and third arguments arrive
                // in that same order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(MySqlDataAdapter), null, ".ctor", typeof(void), new global::System.Type[] {typeof(System.String), typeof(MySqlConnection)});
            }
        }

        /// <summary>
        /// Defina a correção para MySqlDataAdapter(System.String,System.String).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<MySqlDataAdapter, string, string> ConstructorStringString {
            // Both parameter types are String, so this overload differs from the (String,
            // MySqlConnection) one only by its second type.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // The two String entries pick the constructor taking two strings. As with the
                // other constructor shims, the null instance makes this apply to every matching
                // construction.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(MySqlDataAdapter), null, ".ctor", typeof(void), new global::System.Type[] {typeof(System.String), typeof(System.String)});
            }
        }

        /// <summary>
        /// Defina a correção para CreateRowUpdatedEvent(DataRow,IDbCommand,StatementType,DataTableMapping).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Data.DataRow, System.Data.IDbCommand, System.Data.StatementType, System.Data.Common.DataTableMapping, System.Data.Common.RowUpdatedEventArgs> CreateRowUpdatedEventDataRowIDbCommandStatementTypeDataTableMapping {
            // CreateRowUpdatedEvent is non-public, so the attribute here carries the same number
            // as the other members registered through the non-public path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CreateRowUpdatedEvent", 36)]
            set {
                // This uses the six-type-argument form of Uncurrify: the adapter, the four inputs,
                // and the RowUpdatedEventArgs result. The value the delegate returns is what the
                // detoured method hands back to its caller.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Data.DataRow, System.Data.IDbCommand, System.Data.StatementType, System.Data.Common.DataTableMapping, System.Data.Common.RowUpdatedEventArgs>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "CreateRowUpdatedEvent", typeof(System.Data.Common.RowUpdatedEventArgs), new global::System.Type[] {typeof(System.Data.DataRow), typeof(System.Data.IDbCommand), typeof(System.Data.StatementType), typeof(System.Data.Common.DataTableMapping)});
            }
        }

        /// <summary>
        /// Defina a correção para CreateRowUpdatingEvent(DataRow,IDbCommand,StatementType,DataTableMapping).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Data.DataRow, System.Data.IDbCommand, System.Data.StatementType, System.Data.Common.DataTableMapping, System.Data.Common.RowUpdatingEventArgs> CreateRowUpdatingEventDataRowIDbCommandStatementTypeDataTableMapping {
            // This has the same parameter list as CreateRowUpdatedEvent, so the name string and
            // return type are what keep the two registrations apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CreateRowUpdatingEvent", 36)]
            set {
                // The same shape as the RowUpdated variant, but returning RowUpdatingEventArgs.
                // The Type array must list DataRow, IDbCommand, StatementType and DataTableMapping
                // in exactly this order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Data.DataRow, System.Data.IDbCommand, System.Data.StatementType, System.Data.Common.DataTableMapping, System.Data.Common.RowUpdatingEventArgs>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "CreateRowUpdatingEvent", typeof(System.Data.Common.RowUpdatingEventArgs), new global::System.Type[] {typeof(System.Data.DataRow), typeof(System.Data.IDbCommand), typeof(System.Data.StatementType), typeof(System.Data.Common.DataTableMapping)});
            }
        }

        /// <summary>
        /// Defina a correção para get_DeleteCommand().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand> DeleteCommandGet {
            // Property getters are detoured through the accessor method name get_DeleteCommand
            // that C# gives a property getter, not through the property name.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DeleteCommand", 20)]
            set {
                // A getter has no parameters, hence the empty Type array. The MySqlCommand the
                // Func returns is what any reader of DeleteCommand on this instance receives.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlCommand>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "get_DeleteCommand", typeof(MySqlCommand), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_DeleteCommand(MySqlCommand).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> DeleteCommandSetMySqlCommand {
            // The setter accessor is registered separately from the getter, so detouring one
            // leaves the other running the real code.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DeleteCommand", 20)]
            set {
                // With this in place, assignments to DeleteCommand on this instance go to the
                // Action and never reach the real setter. A read through an unshimmed getter
                // therefore need not return the assigned command.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlCommand>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "set_DeleteCommand", typeof(void), new global::System.Type[] {typeof(MySqlCommand)});
            }
        }

        /// <summary>
        /// Defina a correção para ExecuteBatch().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> ExecuteBatch {
            // The batching members ExecuteBatch, AddToBatch, ClearBatch, InitializeBatching and
            // TerminateBatching all sit on the non-public path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteBatch", 36)]
            set {
                // The int the Func returns becomes ExecuteBatch's result for this adapter. The
                // empty Type array matches its lack of parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Int32>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "ExecuteBatch", typeof(System.Int32), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para GetBatchedParameter(Int32,Int32).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, System.Data.IDataParameter> GetBatchedParameterInt32Int32 {
            // The name alone does not identify the overload. The two Int32 entries in the setter
            // below complete the match.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("GetBatchedParameter", 36)]
            set {
                // The Int32, Int32 order in the Type array mirrors the Func's first two type
                // arguments. The IDataParameter the Func returns is handed back for each such pair
                // of arguments on this instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Int32, System.Int32, System.Data.IDataParameter>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "GetBatchedParameter", typeof(System.Data.IDataParameter), new global::System.Type[] {typeof(System.Int32), typeof(System.Int32)});
            }
        }

        /// <summary>
        /// Defina a correção para InitializeBatching().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action InitializeBatching {
            // Same non-public registration as ClearBatch and TerminateBatching, with which it
            // shares the void, parameterless shape.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("InitializeBatching", 36)]
            set {
                // Only the name string separates this registration from the ClearBatch and
                // TerminateBatching ones. Copying one of these blocks without changing the name
                // would detour the wrong member.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "InitializeBatching", typeof(void), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para get_InsertCommand().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand> InsertCommandGet {
            // Like the other command accessors, InsertCommand's getter goes through the public
            // path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_InsertCommand", 20)]
            set {
                // The name and the MySqlCommand return type must both match for the lookup. The
                // Func's result replaces what InsertCommand reads on this adapter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlCommand>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "get_InsertCommand", typeof(MySqlCommand), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_InsertCommand(MySqlCommand).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> InsertCommandSetMySqlCommand {
            // The setter is registered apart from the getter, so a test usually needs both to keep
            // reads and writes consistent.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_InsertCommand", 20)]
            set {
                // The MySqlCommand in the Type array and the void return select the setter. The
                // Action receives the command being assigned.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlCommand>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "set_InsertCommand", typeof(void), new global::System.Type[] {typeof(MySqlCommand)});
            }
        }

        /// <summary>
        /// Defina a correção para get_LoadDefaults().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> LoadDefaultsGet {
            // Unlike the command accessors, the LoadDefaults accessors use the non-public path,
            // which is why this attribute carries 36.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_LoadDefaults", 36)]
            set {
                // The Boolean return type and empty array select the getter. The Func's bool is
                // what this instance reads for LoadDefaults.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, Boolean>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "get_LoadDefaults", typeof(Boolean), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_LoadDefaults(Boolean).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> LoadDefaultsSetBoolean {
            // This is the non-public setter counterpart of the getter above, registered
            // independently.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_LoadDefaults", 36)]
            set {
                // Boolean in the Type array with a void return selects the setter. The Action
                // receives the value being assigned on this instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, Boolean>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "set_LoadDefaults", typeof(void), new global::System.Type[] {typeof(Boolean)});
            }
        }

        /// <summary>
        /// Defina a correção para OnRowUpdated(System.Data.Common.RowUpdatedEventArgs).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Data.Common.RowUpdatedEventArgs> OnRowUpdatedRowUpdatedEventArgs {
            // OnRowUpdated is detoured by its name plus the RowUpdatedEventArgs parameter type,
            // through the non-public path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("OnRowUpdated", 36)]
            set {
                // For this instance, the Action is called with the RowUpdatedEventArgs in place of
                // the real OnRowUpdated body.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Data.Common.RowUpdatedEventArgs>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "OnRowUpdated", typeof(void), new global::System.Type[] {typeof(System.Data.Common.RowUpdatedEventArgs)});
            }
        }

        /// <summary>
        /// Defina a correção para OnRowUpdating(System.Data.Common.RowUpdatingEventArgs).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Data.Common.RowUpdatingEventArgs> OnRowUpdatingRowUpdatingEventArgs {
            // This mirrors OnRowUpdated, but the parameter type is RowUpdatingEventArgs.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("OnRowUpdating", 36)]
            set {
                // The Action receives the RowUpdatingEventArgs each time this adapter's
                // OnRowUpdating would have run.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Data.Common.RowUpdatingEventArgs>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "OnRowUpdating", typeof(void), new global::System.Type[] {typeof(System.Data.Common.RowUpdatingEventArgs)});
            }
        }

        /// <summary>
        /// Defina a correção para add_RowUpdated(MySqlRowUpdatedEventHandler).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlRowUpdatedEventHandler> RowUpdatedAddMySqlRowUpdatedEventHandler {
            // Events are detoured through their add_ and remove_ accessor names, one registration
            // each.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("add_RowUpdated", 20)]
            set {
                // Once set, subscribing a MySqlRowUpdatedEventHandler to RowUpdated on this
                // adapter calls the Action instead of the real add accessor, so the handler is
                // attached only if the Action does that itself.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlRowUpdatedEventHandler>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "add_RowUpdated", typeof(void), new global::System.Type[] {typeof(MySqlRowUpdatedEventHandler)});
            }
        }

        /// <summary>
        /// Defina a correção para remove_RowUpdated(MySqlRowUpdatedEventHandler).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlRowUpdatedEventHandler> RowUpdatedRemoveMySqlRowUpdatedEventHandler {
            // Removal is registered separately from add_RowUpdated, so shimming only one of them
            // leaves the other real.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("remove_RowUpdated", 20)]
            set {
                // Unsubscribing a MySqlRowUpdatedEventHandler from this instance calls the Action
                // instead of the real remove accessor.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlRowUpdatedEventHandler>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "remove_RowUpdated", typeof(void), new global::System.Type[] {typeof(MySqlRowUpdatedEventHandler)});
            }
        }

        /// <summary>
        /// Defina a correção para add_RowUpdating(MySqlRowUpdatingEventHandler).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlRowUpdatingEventHandler> RowUpdatingAddMySqlRowUpdatingEventHandler {
            // The RowUpdating event has its own pair of accessor shims, keyed by
            // MySqlRowUpdatingEventHandler.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("add_RowUpdating", 20)]
            set {
                // Subscriptions to RowUpdating on this adapter reach the Action with the handler
                // being added.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlRowUpdatingEventHandler>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "add_RowUpdating", typeof(void), new global::System.Type[] {typeof(MySqlRowUpdatingEventHandler)});
            }
        }

        /// <summary>
        /// Defina a correção para remove_RowUpdating(MySqlRowUpdatingEventHandler).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlRowUpdatingEventHandler> RowUpdatingRemoveMySqlRowUpdatingEventHandler {
            // The remove accessor of RowUpdating, registered on the public path like its add
            // counterpart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("remove_RowUpdating", 20)]
            set {
                // Unsubscribing from RowUpdating on this instance passes the handler to the Action
                // instead of the real remove accessor.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlRowUpdatingEventHandler>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "remove_RowUpdating", typeof(void), new global::System.Type[] {typeof(MySqlRowUpdatingEventHandler)});
            }
        }

        /// <summary>
        /// Defina a correção para get_SelectCommand().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand> SelectCommandGet {
            // The SelectCommand getter follows the same public accessor pattern as the Delete,
            // Insert and Update commands.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_SelectCommand", 20)]
            set {
                // The MySqlCommand the Func returns stands in for SelectCommand on this adapter
                // only.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlCommand>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "get_SelectCommand", typeof(MySqlCommand), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_SelectCommand(MySqlCommand).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> SelectCommandSetMySqlCommand {
            // The setter accessor for SelectCommand, independent of the getter registration above.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_SelectCommand", 20)]
            set {
                // The Action receives each MySqlCommand assigned to SelectCommand on this
                // instance, and the real setter is not run.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlCommand>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "set_SelectCommand", typeof(void), new global::System.Type[] {typeof(MySqlCommand)});
            }
        }

        /// <summary>
        /// Defina a correção para TerminateBatching().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action TerminateBatching {
            // The third of the void, parameterless batching members on the non-public path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("TerminateBatching", 36)]
            set {
                // The name string "TerminateBatching" alone selects this member, since its void
                // return and empty array match those of ClearBatch and InitializeBatching.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "TerminateBatching", typeof(void), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para get_UpdateBatchSize().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> UpdateBatchSizeGet {
            // UpdateBatchSize's accessors use the public path, unlike the non-public LoadDefaults
            // pair.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_UpdateBatchSize", 20)]
            set {
                // The Int32 return with an empty Type array selects the getter. The Func's int is
                // what readers of UpdateBatchSize on this instance get.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Int32>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "get_UpdateBatchSize", typeof(System.Int32), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_UpdateBatchSize(Int32).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> UpdateBatchSizeSetInt32 {
            // The setter is registered separately, taking one Int32.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_UpdateBatchSize", 20)]
            set {
                // The Action receives the int assigned to UpdateBatchSize on this instance, and
                // the real setter is not run.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Int32>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "set_UpdateBatchSize", typeof(void), new global::System.Type[] {typeof(System.Int32)});
            }
        }

        /// <summary>
        /// Defina a correção para get_UpdateCommand().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand> UpdateCommandGet {
            // The UpdateCommand getter completes the four command-property accessor pairs shimmed
            // here.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_UpdateCommand", 20)]
            set {
                // The Func's MySqlCommand replaces what UpdateCommand returns for the adapter in
                // this.Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlCommand>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "get_UpdateCommand", typeof(MySqlCommand), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_UpdateCommand(MySqlCommand).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> UpdateCommandSetMySqlCommand {
            // This is the last setter accessor, registered on the public path like the other
            // command setters.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_UpdateCommand", 20)]
            set {
                // Assignments to UpdateCommand on this instance reach the Action with the assigned
                // command instead of the real setter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlDataAdapter, MySqlCommand>(value), typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), this.Instance, "set_UpdateCommand", typeof(void), new global::System.Type[] {typeof(MySqlCommand)});
            }
        }
    }
}
#pragma warning restore 1591
