/*
 * Type-wide detours for MySqlDataAdapter, held in the static nested class AllInstances of the
 * partial ShimMySqlDataAdapter. Each static write-only property takes a delegate whose first
 * parameter is the adapter the call was made on, followed by the member's own parameters. It
 * registers that delegate with ShimRuntime unchanged, without Uncurrify, since the adapter
 * argument is already present. Passing null as the instance makes each detour apply to every
 * MySqlDataAdapter rather than to one wrapped object. Names, return types and parameter-type
 * arrays match the instance-level properties, except the constructors, which have no counterpart
 * here.
 */
using System;
using System.Data;
using System.Data.Common;
using Microsoft.QualityTools.Testing.Fakes;

namespace MySql.Data.MySqlClient.Fakes
{
    public partial class ShimMySqlDataAdapter
{
    /// <summary>
    /// Corrige intâncias de tipo <see cref="global::MySql.Data.MySqlClient.MySqlDataAdapter"/> .
    /// </summary>
    public static class AllInstances
    {

        /// <summary>
        /// Defina a correção para AddToBatch(IDbCommand).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Data.IDbCommand, int> AddToBatchIDbCommand {
            // As in the per-instance class, 36 accompanies registration through
            // SetShimNonPublicInstance.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("AddToBatch", 36)]
            set {
                // The Func takes the adapter receiving the call, then the IDbCommand. With a null
                // instance, every adapter's AddToBatch runs it and returns its int.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "AddToBatch", typeof(System.Int32), new global::System.Type[] {typeof(System.Data.IDbCommand)});
            }
        }

        /// <summary>
        /// Defina a correção para ClearBatch().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter> ClearBatch {
            // This is the non-public, parameterless ClearBatch, matched by name and the empty
            // array.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ClearBatch", 36)]
            set {
                // The Action gets the adapter on which ClearBatch was called, which is how one
                // shared delegate can still tell instances apart.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "ClearBatch", typeof(void), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para CreateRowUpdatedEvent(DataRow,IDbCommand,StatementType,DataTableMapping).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Data.DataRow, System.Data.IDbCommand, System.Data.StatementType, System.Data.Common.DataTableMapping, System.Data.Common.RowUpdatedEventArgs> CreateRowUpdatedEventDataRowIDbCommandStatementTypeDataTableMapping {
            // The attribute names CreateRowUpdatedEvent for every instance at once.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CreateRowUpdatedEvent", 36)]
            set {
                // The delegate's first argument is the adapter, then the four inputs in Type-array
                // order. Its return value is the RowUpdatedEventArgs every adapter's call yields.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "CreateRowUpdatedEvent", typeof(System.Data.Common.RowUpdatedEventArgs), new global::System.Type[] {typeof(System.Data.DataRow), typeof(System.Data.IDbCommand), typeof(System.Data.StatementType), typeof(System.Data.Common.DataTableMapping)});
            }
        }

        /// <summary>
        /// Defina a correção para CreateRowUpdatingEvent(DataRow,IDbCommand,StatementType,DataTableMapping).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Data.DataRow, System.Data.IDbCommand, System.Data.StatementType, System.Data.Common.DataTableMapping, System.Data.Common.RowUpdatingEventArgs> CreateRowUpdatingEventDataRowIDbCommandStatementTypeDataTableMapping {
            // This has the same parameter list as CreateRowUpdatedEvent, so the name and return
            // type keep the two apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CreateRowUpdatingEvent", 36)]
            set {
                // For every adapter, the delegate builds or returns the RowUpdatingEventArgs,
                // receiving the calling adapter first.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "CreateRowUpdatingEvent", typeof(System.Data.Common.RowUpdatingEventArgs), new global::System.Type[] {typeof(System.Data.DataRow), typeof(System.Data.IDbCommand), typeof(System.Data.StatementType), typeof(System.Data.Common.DataTableMapping)});
            }
        }

        /// <summary>
        /// Defina a correção para get_DeleteCommand().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlCommand> DeleteCommandGet {
            // Getter shims here use the accessor name, as in the instance-level class.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DeleteCommand", 20)]
            set {
                // The Func maps any adapter to the MySqlCommand its DeleteCommand reads, so it can
                // return different commands per adapter by inspecting its argument.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "get_DeleteCommand", typeof(MySqlCommand), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_DeleteCommand(MySqlCommand).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlCommand> DeleteCommandSetMySqlCommand {
            // The setter is separate from the getter registration, for all instances.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DeleteCommand", 20)]
            set {
                // The Action receives the adapter and the command assigned to its DeleteCommand.
                // The real setter is skipped for every adapter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "set_DeleteCommand", typeof(void), new global::System.Type[] {typeof(MySqlCommand)});
            }
        }

        /// <summary>
        /// Defina a correção para ExecuteBatch().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, int> ExecuteBatch {
            // ExecuteBatch is registered type-wide through the non-public path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteBatch", 36)]
            set {
                // The Func's int becomes ExecuteBatch's result on whichever adapter is called,
                // passed in as its only argument.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "ExecuteBatch", typeof(System.Int32), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para GetBatchedParameter(Int32,Int32).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, int, int, System.Data.IDataParameter> GetBatchedParameterInt32Int32 {
            // The name plus the two Int32 entries in the setter identify the overload.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("GetBatchedParameter", 36)]
            set {
                // Arguments arrive as the adapter, then the two ints in declared order. The
                // returned IDataParameter is the result for every adapter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "GetBatchedParameter", typeof(System.Data.IDataParameter), new global::System.Type[] {typeof(System.Int32), typeof(System.Int32)});
            }
        }

        /// <summary>
        /// Defina a correção para InitializeBatching().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter> InitializeBatching {
            // This is one of three void, parameterless batching members, distinguished only by
            // name.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("InitializeBatching", 36)]
            set {
                // The Action receives the adapter whose InitializeBatching was called, for all
                // instances.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "InitializeBatching", typeof(void), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para get_InsertCommand().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlCommand> InsertCommandGet {
            // InsertCommand's getter is detoured on the public path for every adapter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_InsertCommand", 20)]
            set {
                // The Func returns the MySqlCommand read from InsertCommand, given the adapter
                // being read.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "get_InsertCommand", typeof(MySqlCommand), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_InsertCommand(MySqlCommand).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlCommand> InsertCommandSetMySqlCommand {
            // The setter is registered apart from the getter above.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_InsertCommand", 20)]
            set {
                // The Action gets the adapter and the assigned command. The real setter does not
                // run, so a real getter need not see the value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "set_InsertCommand", typeof(void), new global::System.Type[] {typeof(MySqlCommand)});
            }
        }

        /// <summary>
        /// Defina a correção para get_LoadDefaults().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, bool> LoadDefaultsGet {
            // LoadDefaults uses the non-public path here too, with 36 on the attribute.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_LoadDefaults", 36)]
            set {
                // The Func gives the bool LoadDefaults reads for whichever adapter is passed in.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "get_LoadDefaults", typeof(Boolean), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_LoadDefaults(Boolean).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, bool> LoadDefaultsSetBoolean {
            // The non-public setter counterpart, registered independently of the getter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_LoadDefaults", 36)]
            set {
                // The Action receives the adapter and the bool being assigned. The Boolean entry
                // in the array selects the setter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "set_LoadDefaults", typeof(void), new global::System.Type[] {typeof(Boolean)});
            }
        }

        /// <summary>
        /// Defina a correção para OnRowUpdated(System.Data.Common.RowUpdatedEventArgs).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Data.Common.RowUpdatedEventArgs> OnRowUpdatedRowUpdatedEventArgs {
            // OnRowUpdated is detoured for all instances through the non-public path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("OnRowUpdated", 36)]
            set {
                // The Action is called with the adapter and its RowUpdatedEventArgs in place of
                // the real method on every instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "OnRowUpdated", typeof(void), new global::System.Type[] {typeof(System.Data.Common.RowUpdatedEventArgs)});
            }
        }

        /// <summary>
        /// Defina a correção para OnRowUpdating(System.Data.Common.RowUpdatingEventArgs).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, System.Data.Common.RowUpdatingEventArgs> OnRowUpdatingRowUpdatingEventArgs {
            // This mirrors OnRowUpdated with RowUpdatingEventArgs as the parameter type.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("OnRowUpdating", 36)]
            set {
                // Each adapter's OnRowUpdating call reaches the Action with the adapter first,
                // then the event args.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "OnRowUpdating", typeof(void), new global::System.Type[] {typeof(System.Data.Common.RowUpdatingEventArgs)});
            }
        }

        /// <summary>
        /// Defina a correção para add_RowUpdated(MySqlRowUpdatedEventHandler).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlRowUpdatedEventHandler> RowUpdatedAddMySqlRowUpdatedEventHandler {
            // The add accessor of RowUpdated, detoured for every adapter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("add_RowUpdated", 20)]
            set {
                // Every subscription to RowUpdated on any adapter goes to the Action, with the
                // adapter and handler. No handler is attached unless the Action does it.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "add_RowUpdated", typeof(void), new global::System.Type[] {typeof(MySqlRowUpdatedEventHandler)});
            }
        }

        /// <summary>
        /// Defina a correção para remove_RowUpdated(MySqlRowUpdatedEventHandler).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlRowUpdatedEventHandler> RowUpdatedRemoveMySqlRowUpdatedEventHandler {
            // The remove accessor is registered separately from add_RowUpdated.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("remove_RowUpdated", 20)]
            set {
                // Unsubscribing from RowUpdated on any adapter passes that adapter and the handler
                // to the Action.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "remove_RowUpdated", typeof(void), new global::System.Type[] {typeof(MySqlRowUpdatedEventHandler)});
            }
        }

        /// <summary>
        /// Defina a correção para add_RowUpdating(MySqlRowUpdatingEventHandler).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlRowUpdatingEventHandler> RowUpdatingAddMySqlRowUpdatingEventHandler {
            // The RowUpdating event has its own add registration, keyed by
            // MySqlRowUpdatingEventHandler.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("add_RowUpdating", 20)]
            set {
                // Subscriptions to RowUpdating on any adapter reach the Action, together with the
                // adapter being subscribed to.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "add_RowUpdating", typeof(void), new global::System.Type[] {typeof(MySqlRowUpdatingEventHandler)});
            }
        }

        /// <summary>
        /// Defina a correção para remove_RowUpdating(MySqlRowUpdatingEventHandler).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlRowUpdatingEventHandler> RowUpdatingRemoveMySqlRowUpdatingEventHandler {
            // The remove accessor of RowUpdating, on the public path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("remove_RowUpdating", 20)]
            set {
                // Removing a RowUpdating handler from any adapter calls the Action instead of the
                // real remove accessor.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "remove_RowUpdating", typeof(void), new global::System.Type[] {typeof(MySqlRowUpdatingEventHandler)});
            }
        }

        /// <summary>
        /// Defina a correção para get_SelectCommand().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlCommand> SelectCommandGet {
            // The SelectCommand getter follows the same public accessor pattern as the other
            // commands.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_SelectCommand", 20)]
            set {
                // The Func maps each adapter to the MySqlCommand its SelectCommand returns.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "get_SelectCommand", typeof(MySqlCommand), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_SelectCommand(MySqlCommand).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlCommand> SelectCommandSetMySqlCommand {
            // The setter accessor for SelectCommand across all instances.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_SelectCommand", 20)]
            set {
                // The Action receives the adapter and the command assigned to its SelectCommand,
                // and the real setter is bypassed.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "set_SelectCommand", typeof(void), new global::System.Type[] {typeof(MySqlCommand)});
            }
        }

        /// <summary>
        /// Defina a correção para TerminateBatching().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter> TerminateBatching {
            // The last of the void, parameterless batching members. Only its name sets it apart
            // from ClearBatch and InitializeBatching.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("TerminateBatching", 36)]
            set {
                // The Action gets the adapter on which TerminateBatching was called, for all
                // instances.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "TerminateBatching", typeof(void), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para get_UpdateBatchSize().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, int> UpdateBatchSizeGet {
            // The UpdateBatchSize getter is registered on the public path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_UpdateBatchSize", 20)]
            set {
                // The Func returns the int that UpdateBatchSize reads for the adapter passed in.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "get_UpdateBatchSize", typeof(System.Int32), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_UpdateBatchSize(Int32).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, int> UpdateBatchSizeSetInt32 {
            // The setter is registered separately and takes one Int32.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_UpdateBatchSize", 20)]
            set {
                // The Action receives the adapter and the int assigned to UpdateBatchSize. The
                // real setter is skipped on every instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "set_UpdateBatchSize", typeof(void), new global::System.Type[] {typeof(System.Int32)});
            }
        }

        /// <summary>
        /// Defina a correção para get_UpdateCommand().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlCommand> UpdateCommandGet {
            // The UpdateCommand getter, the last command accessor detoured type-wide.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_UpdateCommand", 20)]
            set {
                // The Func supplies the MySqlCommand that UpdateCommand reads, given the adapter
                // being read.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "get_UpdateCommand", typeof(MySqlCommand), new global::System.Type[] {});
            }
        }

        /// <summary>
        /// Defina a correção para set_UpdateCommand(MySqlCommand).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDataAdapter, global::MySql.Data.MySqlClient.MySqlCommand> UpdateCommandSetMySqlCommand {
            // This is the final setter registration, on the public path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_UpdateCommand", 20)]
            set {
                // The Action receives the adapter and the command assigned to its UpdateCommand,
                // for every MySqlDataAdapter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::MySql.Data.MySqlClient.MySqlDataAdapter), null, "set_UpdateCommand", typeof(void), new global::System.Type[] {typeof(MySqlCommand)});
            }
        }
    }
}
#pragma warning restore 1591
}
