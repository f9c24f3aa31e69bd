/*
 * Lets tests swap individual MySqlConnection members for delegates. Each property setter registers
 * a delegate with ShimRuntime under the target member's name, return type and parameter types, and
 * calls to that member then run the delegate. Instance setters on ShimMySqlConnection pass
 * this.Instance and adapt the delegate with Uncurrify, so only one connection is detoured. The
 * nested AllInstances setters pass null and take the connection as an explicit first argument, so
 * they detour every connection. Static setters cover the constructors, the static constructor and
 * the pool-clearing methods, while Behavior and the Bind overloads decide what happens to members
 * that get no delegate.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;

#pragma warning disable 436

namespace MySql.Data.MySqlClient.Fakes
{
    /// <summary>Fakes/corrige todos os métodos e propriedades de uma determinada classe.</summary>
    [DebuggerDisplay("Correção de MySqlConnection")]
    [DebuggerNonUserCode]
    [ShimClass(typeof(global::MySql.Data.MySqlClient.MySqlConnection))]
    public class ShimMySqlConnection : ShimBase<MySqlConnection>
    {
        /// <summary>Initializes a new shim.</summary>
        public ShimMySqlConnection()
        {
        }

        /// <summary>Initializes a new shim for the given instance.</summary>
        public ShimMySqlConnection(MySqlConnection instance)
            : base(instance)
        {
        }

        /// <summary>Sets the Abort.</summary>
        public FakesDelegates.Action Abort
        {
            // The attribute names the detoured member and carries a number that always pairs with
            // the kind of ShimRuntime call in the setter below it: 36 with non-public instance, 20
            // with public instance, 24 with public static and 40 with non-public static. A new
            // setter must keep the attribute and the call in step.
            [ShimMethod("Abort", 36)]

            set 
            {
                // Abort is non-public, so the non-public registration is used. Uncurrify turns the
                // parameterless Action into a delegate that also takes the MySqlConnection, and
                // passing this.Instance limits the detour to the connection this shim wraps. The
                // Fakes runtime applies the detour only while a ShimsContext is active.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "Abort",
                    typeof(void),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the BeginDbTransaction.</summary>
        public FakesDelegates.Func<System.Data.IsolationLevel, System.Data.Common.DbTransaction> BeginDbTransactionIsolationLevel
        {
            // Detours the non-public BeginDbTransaction. The delegate gets only the isolation
            // level, because the shim fixes the target connection, and its return value becomes
            // the DbTransaction handed back to the caller.
            [ShimMethod("BeginDbTransaction", 36)]

            set 
            {
                // The lookup key is the name plus the return type plus the parameter list, here
                // DbTransaction and a single IsolationLevel. A delegate set here therefore never
                // replaces any other BeginDbTransaction signature.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, System.Data.IsolationLevel, System.Data.Common.DbTransaction>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "BeginDbTransaction",
                    typeof(global::System.Data.Common.DbTransaction),
                    new Type[]
                    {
                        typeof(global::System.Data.IsolationLevel)
                    });
            }
        }

        /// <summary>Sets the BeginTransaction.</summary>
        public FakesDelegates.Func<MySqlTransaction> BeginTransaction
        {
            // The public parameterless BeginTransaction. Overloads that share one name get
            // separate setters, with the parameter types appended to the property name, as
            // BeginTransactionIsolationLevel below shows.
            [ShimMethod("BeginTransaction", 20)]

            set 
            {
                // Type.EmptyTypes selects the overload with no arguments. For example, if a test
                // sets only this property and then calls
                // BeginTransaction(IsolationLevel.Serializable), this delegate does not run,
                // because that call matches the IsolationLevel overload, which is registered
                // separately.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, MySqlTransaction>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "BeginTransaction",
                    typeof(global::MySql.Data.MySqlClient.MySqlTransaction),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the BeginTransaction.</summary>
        public FakesDelegates.Func<System.Data.IsolationLevel, MySqlTransaction> BeginTransactionIsolationLevel
        {
            // Has the same member name as the setter above and is told apart only by the
            // IsolationLevel entry in the parameter array below.
            [ShimMethod("BeginTransaction", 20)]

            set 
            {
                // Uncurrify's type arguments go instance first, then parameters, then return type:
                // MySqlConnection, IsolationLevel, MySqlTransaction. This is the property's Func
                // shape with the connection added at the front.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, System.Data.IsolationLevel, MySqlTransaction>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "BeginTransaction",
                    typeof(global::MySql.Data.MySqlClient.MySqlTransaction),
                    new Type[]
                    {
                        typeof(global::System.Data.IsolationLevel)
                    });
            }
        }

        /// <summary>Behave as current.</summary>
        public static void BehaveAsCurrent()
        {
            // This goes through the static Behavior setter, so it affects the MySqlConnection type
            // as a whole and not only this shim's instance.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>Behave as not implemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Also type-wide. Afterwards, MySqlConnection members with no registered delegate take
            // the NotImplemented behavior instead of the CurrentProxy one.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the behavior.</summary>
        public static IShimBehavior Behavior
        {
            // Write-only, so callers cannot read back which behavior is attached.
            set 
            {
                // The behavior is attached to typeof(MySqlConnection) rather than to
                // this.Instance, which is why BehaveAsCurrent and BehaveAsNotImplemented can be
                // static methods.
                ShimBehaviors.AttachToType(typeof(MySqlConnection), value);
            }
        }

        /// <summary>Binds the shim to the supplied target.</summary>
        public ShimMySqlConnection Bind(System.ComponentModel.IComponent target)
        {            
            // The null check runs before ShimRuntime.Bind, so a null target throws
            // ArgumentNullException and Bind is never reached.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            
			// The type arguments name the shimmed type, this shim and the interface. The
			// IComponent members of the wrapped connection are routed to target's implementation.
			ShimRuntime.Bind<MySqlConnection, ShimMySqlConnection, System.ComponentModel.IComponent>(this, target);
            // Returning the shim lets Bind calls for several interfaces be chained in one
            // expression on the same shim.
            return this;
        }

        /// <summary>Binds the shim to the supplied target.</summary>
        public ShimMySqlConnection Bind(System.Data.IDbConnection target)
        {            
            // Uses the same guard as the IComponent overload. The string passed to the exception
            // matches this method's parameter name.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            
			// Routes the IDbConnection members, so a test can supply any IDbConnection
			// implementation to answer this connection's interface calls.
			ShimRuntime.Bind<MySqlConnection, ShimMySqlConnection, System.Data.IDbConnection>(this, target);
            return this;
        }

        /// <summary>Binds the shim to the supplied target.</summary>
        public ShimMySqlConnection Bind(System.ICloneable target)
        {            
            // Uses the same fail-fast guard as the other Bind overloads.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            
			// Binding ICloneable covers the same Clone member that the SystemICloneableClone
			// setter detours under its explicit name.
			ShimRuntime.Bind<MySqlConnection, ShimMySqlConnection, System.ICloneable>(this, target);
            return this;
        }

        /// <summary>Binds the shim to the supplied target.</summary>
        public ShimMySqlConnection Bind(System.IDisposable target)
        {            
            // Uses the same guard again before the IDisposable binding.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            
			// Routes the IDisposable members of the wrapped connection to target.
			ShimRuntime.Bind<MySqlConnection, ShimMySqlConnection, System.IDisposable>(this, target);
            return this;
        }

        /// <summary>Sets the ChangeDatabase.</summary>
        public FakesDelegates.Action<string> ChangeDatabaseString
        {
            // Public ChangeDatabase(string). The delegate receives the string the caller passed.
            [ShimMethod("ChangeDatabase", 20)]

            set 
            {
                // The single String entry selects the one-argument ChangeDatabase, and the void
                // return type matches the Action delegate.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, string>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "ChangeDatabase",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::System.String)
                    });
            }
        }

        /// <summary>Sets the ClearAllPools.</summary>
        public static FakesDelegates.Action ClearAllPools
        {
            // ClearAllPools is static, so there is no instance to narrow to. The property is
            // static and the detour covers every call to the method.
            [ShimMethod("ClearAllPools", 24)]

            set 
            {
                // value goes to ShimRuntime without Uncurrify because a static method has no
                // instance argument to add.
                ShimRuntime.SetShimPublicStatic(
                    value,
                    typeof(MySqlConnection),
                    "ClearAllPools",
                    typeof(void),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the ClearPool.</summary>
        public static FakesDelegates.Action<MySqlConnection> ClearPoolMySqlConnection
        {
            // ClearPool is static but takes a connection as its argument, so the delegate's
            // MySqlConnection parameter is that argument and not a receiving instance.
            [ShimMethod("ClearPool", 24)]

            set 
            {
                // The MySqlConnection entry in the type array is the method's parameter. In the
                // instance setters, by contrast, the connection appears only in Uncurrify's type
                // arguments.
                ShimRuntime.SetShimPublicStatic(
                    value,
                    typeof(MySqlConnection),
                    "ClearPool",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::MySql.Data.MySqlClient.MySqlConnection)
                    });
            }
        }

        /// <summary>Sets the Close.</summary>
        public FakesDelegates.Action Close
        {
            // The public Close. It is registered separately from CloseFully, so a delegate here
            // does not replace that non-public method.
            [ShimMethod("Close", 20)]

            set 
            {
                // Close takes no arguments and returns void, which gives Type.EmptyTypes and
                // typeof(void).
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "Close",
                    typeof(void),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the CloseFully.</summary>
        public FakesDelegates.Action CloseFully
        {
            // The non-public CloseFully. A delegate set here and one set on Close are independent
            // registrations.
            [ShimMethod("CloseFully", 36)]

            set 
            {
                // Uses non-public instance registration, matching the 36 in the attribute above.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "CloseFully",
                    typeof(void),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the ConnectionString.</summary>
        public FakesDelegates.Func<string> ConnectionStringGet
        {
            // Properties are detoured through their accessor methods, so the getter is found as
            // get_ConnectionString with a String return type and no parameters.
            [ShimMethod("get_ConnectionString", 20)]

            set 
            {
                // Returning a fixed string from the delegate makes every read of this one
                // connection's ConnectionString yield that string.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, string>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_ConnectionString",
                    typeof(global::System.String),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the ConnectionString.</summary>
        public FakesDelegates.Action<string> ConnectionStringSetString
        {
            // The setter accessor takes the new value as its one String parameter and returns
            // void. Detouring only the getter leaves assignments untouched, and the reverse is
            // also true.
            [ShimMethod("set_ConnectionString", 20)]

            set 
            {
                // The delegate receives the value being assigned. Whether it stores that value
                // anywhere is up to the delegate.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, string>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "set_ConnectionString",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::System.String)
                    });
            }
        }

        /// <summary>Sets the ConnectionTimeout.</summary>
        public FakesDelegates.Func<int> ConnectionTimeoutGet
        {
            // Only the get_ConnectionTimeout accessor is offered here, so only reads of
            // ConnectionTimeout can be detoured through this class.
            [ShimMethod("get_ConnectionTimeout", 20)]

            set 
            {
                // Int32 is the accessor's return type and must match exactly for the lookup to
                // find it.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, int>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_ConnectionTimeout",
                    typeof(global::System.Int32),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the Constructor.</summary>
        public static FakesDelegates.Action<MySqlConnection> Constructor
        {
            // Constructor detours are static properties because no instance exists before
            // construction. The delegate receives the connection being built as its first
            // argument.
            [ShimMethod(".ctor", 20)]

            set 
            {
                // A null instance applies the detour to every construction through the
                // parameterless constructor. value already takes the connection, so no Uncurrify
                // is needed.
                ShimRuntime.SetShimPublicInstance(
                    value,
                    typeof(MySqlConnection),
                    null,
                    ".ctor",
                    typeof(void),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the Constructor.</summary>
        public static FakesDelegates.Action<MySqlConnection, string> ConstructorString
        {
            // The constructor overload that takes a string. The delegate receives the connection
            // being built and the string the caller passed.
            [ShimMethod(".ctor", 20)]

            set 
            {
                // The String entry keeps this registration apart from the parameterless
                // constructor above, even though both use the name .ctor.
                ShimRuntime.SetShimPublicInstance(
                    value,
                    typeof(MySqlConnection),
                    null,
                    ".ctor",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::System.String)
                    });
            }
        }

        /// <summary>Sets the CreateCommand.</summary>
        public FakesDelegates.Func<MySqlCommand> CreateCommand
        {
            // The public CreateCommand returns MySqlCommand. The non-public CreateDbCommand below
            // is a separate registration with a DbCommand return type.
            [ShimMethod("CreateCommand", 20)]

            set 
            {
                // The return type typeof(MySqlCommand) is part of the lookup key together with the
                // name.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, MySqlCommand>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "CreateCommand",
                    typeof(global::MySql.Data.MySqlClient.MySqlCommand),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the CreateDbCommand.</summary>
        public FakesDelegates.Func<System.Data.Common.DbCommand> CreateDbCommand
        {
            // The non-public CreateDbCommand. Detouring CreateCommand alone does not change what
            // this method returns.
            [ShimMethod("CreateDbCommand", 36)]

            set 
            {
                // DbCommand is both the delegate's return type and the return type used for the
                // lookup.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, System.Data.Common.DbCommand>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "CreateDbCommand",
                    typeof(global::System.Data.Common.DbCommand),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the CurrentDatabase.</summary>
        public FakesDelegates.Func<string> CurrentDatabase
        {
            // CurrentDatabase is a non-public method, not a property accessor, so it is registered
            // under its plain name with a String return type.
            [ShimMethod("CurrentDatabase", 36)]

            set 
            {
                // The delegate's string becomes CurrentDatabase's result for this connection only.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, string>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "CurrentDatabase",
                    typeof(global::System.String),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the DataSource.</summary>
        public FakesDelegates.Func<string> DataSourceGet
        {
            // The DataSource getter, found under its accessor name get_DataSource.
            [ShimMethod("get_DataSource", 20)]

            set 
            {
                // A public instance accessor with a String return and no parameters.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, string>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_DataSource",
                    typeof(global::System.String),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the Database.</summary>
        public FakesDelegates.Func<string> DatabaseGet
        {
            // The Database property getter. It is registered separately from the CurrentDatabase
            // method, so each needs its own delegate.
            [ShimMethod("get_Database", 20)]

            set 
            {
                // Lookup uses get_Database with a String return type.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, string>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_Database",
                    typeof(global::System.String),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the Dispose.</summary>
        public FakesDelegates.Action<bool> DisposeBoolean
        {
            // The non-public Dispose(bool) overload, selected by its Boolean parameter. No setter
            // in this class targets a parameterless Dispose.
            [ShimMethod("Dispose", 36)]

            set 
            {
                // The delegate receives the Boolean the caller passes to Dispose.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, bool>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "Dispose",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::System.Boolean)
                    });
            }
        }

        /// <summary>Sets the EnlistTransaction.</summary>
        public FakesDelegates.Action<System.Transactions.Transaction> EnlistTransactionTransaction
        {
            // EnlistTransaction takes a System.Transactions.Transaction. The delegate receives
            // that object as its only argument.
            [ShimMethod("EnlistTransaction", 20)]

            set 
            {
                // The fully qualified parameter type identifies the one-argument overload.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, System.Transactions.Transaction>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "EnlistTransaction",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::System.Transactions.Transaction)
                    });
            }
        }

        /// <summary>Sets the GetSchema.</summary>
        public FakesDelegates.Func<System.Data.DataTable> GetSchema
        {
            // The first of three GetSchema overloads, the one with no parameters.
            [ShimMethod("GetSchema", 20)]

            set 
            {
                // Type.EmptyTypes keeps this apart from the String and String-plus-String[]
                // overloads that follow.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, System.Data.DataTable>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "GetSchema",
                    typeof(global::System.Data.DataTable),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the GetSchema.</summary>
        public FakesDelegates.Func<string, System.Data.DataTable> GetSchemaString
        {
            // The GetSchema overload with a single String parameter.
            [ShimMethod("GetSchema", 20)]

            set 
            {
                // A one-element parameter array selects this overload. A call with a second
                // String[] argument goes to the next setter instead.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, string, System.Data.DataTable>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "GetSchema",
                    typeof(global::System.Data.DataTable),
                    new Type[]
                    {
                        typeof(global::System.String)
                    });
            }
        }

        /// <summary>Sets the GetSchema.</summary>
        public FakesDelegates.Func<string, string[], System.Data.DataTable> GetSchemaStringStringArray
        {
            // The two-parameter GetSchema overload. For example, GetSchema(name, restrictions)
            // matches the array {String, String[]} below and runs this delegate, while
            // GetSchema(name) matches the single-String setter.
            [ShimMethod("GetSchema", 20)]

            set 
            {
                // The order of entries in the array must follow the method's parameter order.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, string, string[], System.Data.DataTable>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "GetSchema",
                    typeof(global::System.Data.DataTable),
                    new Type[]
                    {
                        typeof(global::System.String),
                        typeof(global::System.String[])
                    });
            }
        }

        /// <summary>Sets the InfoMessage.</summary>
        public FakesDelegates.Action<MySqlInfoMessageEventHandler> InfoMessageAddMySqlInfoMessageEventHandler
        {
            // Events are detoured through their add accessor. The delegate receives each handler
            // that a caller subscribes to InfoMessage on this connection.
            [ShimMethod("add_InfoMessage", 20)]

            set 
            {
                // The one parameter is the MySqlInfoMessageEventHandler being added, and the
                // return is void.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, MySqlInfoMessageEventHandler>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "add_InfoMessage",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::MySql.Data.MySqlClient.MySqlInfoMessageEventHandler)
                    });
            }
        }

        /// <summary>Sets the InfoMessage.</summary>
        public FakesDelegates.Action<MySqlInfoMessageEventHandler> InfoMessageRemoveMySqlInfoMessageEventHandler
        {
            // Unsubscription goes through remove_InfoMessage, which is detoured separately from
            // add, so setting only one leaves the other as is.
            [ShimMethod("remove_InfoMessage", 20)]

            set 
            {
                // Has the same signature shape as the add accessor and differs only in member
                // name.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, MySqlInfoMessageEventHandler>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "remove_InfoMessage",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::MySql.Data.MySqlClient.MySqlInfoMessageEventHandler)
                    });
            }
        }

        /// <summary>Sets the IsExecutingBuggyQuery.</summary>
        public FakesDelegates.Func<bool> IsExecutingBuggyQueryGet
        {
            // A non-public property getter. The accessor name get_IsExecutingBuggyQuery is used as
            // it stands.
            [ShimMethod("get_IsExecutingBuggyQuery", 36)]

            set 
            {
                // Boolean return and no parameters.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, bool>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_IsExecutingBuggyQuery",
                    typeof(global::System.Boolean),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the IsExecutingBuggyQuery.</summary>
        public FakesDelegates.Action<bool> IsExecutingBuggyQuerySetBoolean
        {
            // The matching non-public setter accessor, which takes the new Boolean value.
            [ShimMethod("set_IsExecutingBuggyQuery", 36)]

            set 
            {
                // Registered apart from the getter, so a test can detour reads, writes or both.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, bool>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "set_IsExecutingBuggyQuery",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::System.Boolean)
                    });
            }
        }

        /// <summary>Sets the OnInfoMessage.</summary>
        public FakesDelegates.Action<MySqlInfoMessageEventArgs> OnInfoMessageMySqlInfoMessageEventArgs
        {
            // OnInfoMessage is a non-public method that takes MySqlInfoMessageEventArgs. The
            // delegate receives those args.
            [ShimMethod("OnInfoMessage", 36)]

            set 
            {
                // The event-args type in the array identifies the overload.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, MySqlInfoMessageEventArgs>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "OnInfoMessage",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::MySql.Data.MySqlClient.MySqlInfoMessageEventArgs)
                    });
            }
        }

        /// <summary>Sets the Open.</summary>
        public FakesDelegates.Action Open
        {
            // The public parameterless Open.
            [ShimMethod("Open", 20)]

            set 
            {
                // Void return and no parameters. With a delegate set, calling Open on this
                // instance runs the delegate in place of the method.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "Open",
                    typeof(void),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the Ping.</summary>
        public FakesDelegates.Func<bool> Ping
        {
            // Ping returns Boolean, and the delegate's result becomes Ping's result. For example,
            // a delegate returning false makes every Ping on this instance report false.
            [ShimMethod("Ping", 20)]

            set 
            {
                // Public instance registration with a Boolean return type.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, bool>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "Ping",
                    typeof(global::System.Boolean),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the Reader.</summary>
        public FakesDelegates.Func<MySqlDataReader> ReaderGet
        {
            // The non-public Reader getter, which returns MySqlDataReader.
            [ShimMethod("get_Reader", 36)]

            set 
            {
                // The return type must be MySqlDataReader exactly for the accessor to be found.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, MySqlDataReader>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_Reader",
                    typeof(global::MySql.Data.MySqlClient.MySqlDataReader),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the Reader.</summary>
        public FakesDelegates.Action<MySqlDataReader> ReaderSetMySqlDataReader
        {
            // The non-public Reader setter. The delegate receives the reader being assigned.
            [ShimMethod("set_Reader", 36)]

            set 
            {
                // Its one parameter is MySqlDataReader and it returns void.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, MySqlDataReader>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "set_Reader",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::MySql.Data.MySqlClient.MySqlDataReader)
                    });
            }
        }

        /// <summary>Sets the ServerThread.</summary>
        public FakesDelegates.Func<int> ServerThreadGet
        {
            // The ServerThread getter, which returns Int32.
            [ShimMethod("get_ServerThread", 20)]

            set 
            {
                // Public instance accessor with no parameters.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, int>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_ServerThread",
                    typeof(global::System.Int32),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the ServerVersion.</summary>
        public FakesDelegates.Func<string> ServerVersionGet
        {
            // The ServerVersion getter, which returns String.
            [ShimMethod("get_ServerVersion", 20)]

            set 
            {
                // The delegate's string becomes ServerVersion for this connection.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, string>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_ServerVersion",
                    typeof(global::System.String),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the SetState.</summary>
        public FakesDelegates.Action<System.Data.ConnectionState, bool> SetStateConnectionStateBoolean
        {
            // SetState takes a ConnectionState and a Boolean in that order, and the delegate
            // receives them in the same order.
            [ShimMethod("SetState", 36)]

            set 
            {
                // The array lists ConnectionState before Boolean. Swapping them would describe a
                // different signature.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, System.Data.ConnectionState, bool>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "SetState",
                    typeof(void),
                    new Type[]
                    {
                        typeof(global::System.Data.ConnectionState),
                        typeof(global::System.Boolean)
                    });
            }
        }

        /// <summary>Sets the Settings.</summary>
        public FakesDelegates.Func<MySqlConnectionStringBuilder> SettingsGet
        {
            // The non-public Settings getter, which returns MySqlConnectionStringBuilder.
            [ShimMethod("get_Settings", 36)]

            set 
            {
                // The delegate's builder is what reads of Settings see on this connection.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, MySqlConnectionStringBuilder>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_Settings",
                    typeof(global::MySql.Data.MySqlClient.MySqlConnectionStringBuilder),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the SoftClosed.</summary>
        public FakesDelegates.Func<bool> SoftClosedGet
        {
            // The non-public SoftClosed getter, which returns Boolean.
            [ShimMethod("get_SoftClosed", 36)]

            set 
            {
                // Registered with no parameters and a Boolean return type.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, bool>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_SoftClosed",
                    typeof(global::System.Boolean),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the State.</summary>
        public FakesDelegates.Func<System.Data.ConnectionState> StateGet
        {
            // The public State getter. A delegate returning ConnectionState.Open, for example,
            // makes this connection report Open whatever it actually did.
            [ShimMethod("get_State", 20)]

            set 
            {
                // ConnectionState is the return type used in the lookup.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, System.Data.ConnectionState>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_State",
                    typeof(global::System.Data.ConnectionState),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the StaticConstructor.</summary>
        public static FakesDelegates.Action StaticConstructor
        {
            // The static constructor has no instance and is non-public, which is why this uses the
            // non-public static call and why the attribute carries 40.
            [ShimMethod(".cctor", 40)]

            set 
            {
                // The delegate is a plain Action with no arguments, passed on as is.
                ShimRuntime.SetShimNonPublicStatic(
                    value,
                    typeof(MySqlConnection),
                    ".cctor",
                    typeof(void),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the System.ICloneable.Clone.</summary>
        public FakesDelegates.Func<object> SystemICloneableClone
        {
            // An explicit interface implementation is non-public and is registered under its full
            // name, System.ICloneable.Clone.
            [ShimMethod("System.ICloneable.Clone", 36)]

            set 
            {
                // Object is the return type of ICloneable.Clone, which the lookup needs.
                ShimRuntime.SetShimNonPublicInstance(
                    value.Uncurrify<MySqlConnection, object>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "System.ICloneable.Clone",
                    typeof(global::System.Object),
                    Type.EmptyTypes);
            }
        }

        /// <summary>Sets the UseCompression.</summary>
        public FakesDelegates.Func<bool> UseCompressionGet
        {
            // The UseCompression getter, which returns Boolean.
            [ShimMethod("get_UseCompression", 20)]

            set 
            {
                // Public instance accessor with no parameters.
                ShimRuntime.SetShimPublicInstance(
                    value.Uncurrify<MySqlConnection, bool>(),
                    typeof(MySqlConnection),
                    this.Instance,
                    "get_UseCompression",
                    typeof(global::System.Boolean),
                    Type.EmptyTypes);
            }
        }

        /// <summary>All instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the Abort.</summary>
            public static FakesDelegates.Action<MySqlConnection> Abort
            {
                // Each setter in AllInstances passes null as the instance, so its detour covers
                // every MySqlConnection. The delegate takes the connection as its first parameter
                // and reaches ShimRuntime without Uncurrify. Constructors, the static constructor
                // and the pool methods are not repeated here because they are static setters on
                // the outer class.
                [ShimMethod("Abort", 36)]
                set 
                {
                    // The null instance is what makes this registration type-wide. The same call
                    // in ShimMySqlConnection.Abort passes this.Instance instead.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "Abort",
                        typeof(void),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the BeginDbTransaction.</summary>
            public static FakesDelegates.Func<MySqlConnection, System.Data.IsolationLevel, System.Data.Common.DbTransaction> BeginDbTransactionIsolationLevel
            {
                // The Func lists MySqlConnection, IsolationLevel and DbTransaction, the same
                // generic arguments the instance version passes to Uncurrify.
                [ShimMethod("BeginDbTransaction", 36)]
                set 
                {
                    // Parameter and return types match the instance setter, so both target the
                    // same non-public method.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "BeginDbTransaction",
                        typeof(global::System.Data.Common.DbTransaction),
                        new Type[]
                        {
                            typeof(global::System.Data.IsolationLevel)
                        });
                }
            }

            /// <summary>Sets the BeginTransaction.</summary>
            public static FakesDelegates.Func<MySqlConnection, MySqlTransaction> BeginTransaction
            {
                // The first delegate argument is whichever connection BeginTransaction was called
                // on, which lets one delegate treat connections differently.
                [ShimMethod("BeginTransaction", 20)]
                set 
                {
                    // Parameterless overload. The IsolationLevel overload needs the next setter.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "BeginTransaction",
                        typeof(global::MySql.Data.MySqlClient.MySqlTransaction),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the BeginTransaction.</summary>
            public static FakesDelegates.Func<MySqlConnection, System.Data.IsolationLevel, MySqlTransaction> BeginTransactionIsolationLevel
            {
                // Takes the connection, then the isolation level, and returns the transaction
                // handed to the caller.
                [ShimMethod("BeginTransaction", 20)]
                set 
                {
                    // The IsolationLevel entry keeps this apart from the parameterless
                    // BeginTransaction.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "BeginTransaction",
                        typeof(global::MySql.Data.MySqlClient.MySqlTransaction),
                        new Type[]
                        {
                            typeof(global::System.Data.IsolationLevel)
                        });
                }
            }

            /// <summary>Sets the ChangeDatabase.</summary>
            public static FakesDelegates.Action<MySqlConnection, string> ChangeDatabaseString
            {
                // The delegate receives the connection and then the database name string.
                [ShimMethod("ChangeDatabase", 20)]
                set 
                {
                    // Public instance registration for all connections.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "ChangeDatabase",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::System.String)
                        });
                }
            }

            /// <summary>Sets the Close.</summary>
            public static FakesDelegates.Action<MySqlConnection> Close
            {
                // Detours Close on every connection. The delegate learns which one through its
                // argument.
                [ShimMethod("Close", 20)]
                set 
                {
                    // Void return and no parameters besides the receiving connection.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "Close",
                        typeof(void),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the CloseFully.</summary>
            public static FakesDelegates.Action<MySqlConnection> CloseFully
            {
                // The non-public CloseFully for all connections, independent of the Close setter
                // above.
                [ShimMethod("CloseFully", 36)]
                set 
                {
                    // Non-public instance registration with a null instance.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "CloseFully",
                        typeof(void),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the ConnectionString.</summary>
            public static FakesDelegates.Func<MySqlConnection, string> ConnectionStringGet
            {
                // A delegate returning a fixed string makes every connection report that string as
                // its ConnectionString.
                [ShimMethod("get_ConnectionString", 20)]
                set 
                {
                    // Getter accessor lookup with a String return type.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_ConnectionString",
                        typeof(global::System.String),
                        Type.EmptyTypes);
                }
            }
            /// <summary>Sets the ConnectionString.</summary>
            public static FakesDelegates.Action<MySqlConnection, string> ConnectionStringSetString
            {
                // Receives the connection and the value being assigned to ConnectionString.
                [ShimMethod("set_ConnectionString", 20)]
                set 
                {
                    // One String parameter and a void return.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "set_ConnectionString",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::System.String)
                        });
                }
            }

            /// <summary>Sets the ConnectionTimeout.</summary>
            public static FakesDelegates.Func<MySqlConnection, int> ConnectionTimeoutGet
            {
                // Detours reads of ConnectionTimeout on every connection and returns Int32.
                [ShimMethod("get_ConnectionTimeout", 20)]
                set 
                {
                    // Public accessor with no parameters.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_ConnectionTimeout",
                        typeof(global::System.Int32),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the CreateCommand.</summary>
            public static FakesDelegates.Func<MySqlConnection, MySqlCommand> CreateCommand
            {
                // The delegate builds or returns the MySqlCommand for whichever connection
                // CreateCommand was called on.
                [ShimMethod("CreateCommand", 20)]
                set 
                {
                    // MySqlCommand return type, public instance.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "CreateCommand",
                        typeof(global::MySql.Data.MySqlClient.MySqlCommand),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the CreateDbCommand.</summary>
            public static FakesDelegates.Func<MySqlConnection, System.Data.Common.DbCommand> CreateDbCommand
            {
                // The non-public CreateDbCommand for all connections, separate from CreateCommand.
                [ShimMethod("CreateDbCommand", 36)]
                set 
                {
                    // DbCommand return type, non-public instance.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "CreateDbCommand",
                        typeof(global::System.Data.Common.DbCommand),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the CurrentDatabase.</summary>
            public static FakesDelegates.Func<MySqlConnection, string> CurrentDatabase
            {
                // The non-public CurrentDatabase method for all connections.
                [ShimMethod("CurrentDatabase", 36)]
                set 
                {
                    // Registered under its plain method name with a String return type.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "CurrentDatabase",
                        typeof(global::System.String),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the DataSource.</summary>
            public static FakesDelegates.Func<MySqlConnection, string> DataSourceGet
            {
                // The DataSource getter for every connection.
                [ShimMethod("get_DataSource", 20)]
                set 
                {
                    // get_DataSource with a String return type.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_DataSource",
                        typeof(global::System.String),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the Database.</summary>
            public static FakesDelegates.Func<MySqlConnection, string> DatabaseGet
            {
                // The Database getter for every connection, apart from CurrentDatabase.
                [ShimMethod("get_Database", 20)]
                set 
                {
                    // get_Database with a String return type.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_Database",
                        typeof(global::System.String),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the Dispose.</summary>
            public static FakesDelegates.Action<MySqlConnection, bool> DisposeBoolean
            {
                // Dispose(bool) for every connection. The delegate receives the connection and the
                // Boolean.
                [ShimMethod("Dispose", 36)]
                set 
                {
                    // The Boolean entry selects this overload.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "Dispose",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::System.Boolean)
                        });
                }
            }

            /// <summary>Sets the EnlistTransaction.</summary>
            public static FakesDelegates.Action<MySqlConnection, System.Transactions.Transaction> EnlistTransactionTransaction
            {
                // Receives the connection and the Transaction it is asked to enlist in.
                [ShimMethod("EnlistTransaction", 20)]
                set 
                {
                    // The one parameter is System.Transactions.Transaction.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "EnlistTransaction",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::System.Transactions.Transaction)
                        });
                }
            }

            /// <summary>Sets the GetSchema.</summary>
            public static FakesDelegates.Func<MySqlConnection, System.Data.DataTable> GetSchema
            {
                // The parameterless GetSchema for all connections.
                [ShimMethod("GetSchema", 20)]
                set 
                {
                    // Empty parameter types, DataTable return type.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "GetSchema",
                        typeof(global::System.Data.DataTable),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the GetSchema.</summary>
            public static FakesDelegates.Func<MySqlConnection, string, System.Data.DataTable> GetSchemaString
            {
                // The single-String GetSchema for all connections.
                [ShimMethod("GetSchema", 20)]
                set 
                {
                    // One String parameter.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "GetSchema",
                        typeof(global::System.Data.DataTable),
                        new Type[]
                        {
                            typeof(global::System.String)
                        });
                }
            }

            /// <summary>Sets the GetSchema.</summary>
            public static FakesDelegates.Func<MySqlConnection, string, string[], System.Data.DataTable> GetSchemaStringStringArray
            {
                // The String plus String[] GetSchema for all connections. The delegate receives
                // the connection and both arguments.
                [ShimMethod("GetSchema", 20)]
                set 
                {
                    // Both parameter types in call order.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "GetSchema",
                        typeof(global::System.Data.DataTable),
                        new Type[]
                        {
                            typeof(global::System.String),
                            typeof(global::System.String[])
                        });
                }
            }

            /// <summary>Sets the InfoMessage.</summary>
            public static FakesDelegates.Action<MySqlConnection, MySqlInfoMessageEventHandler> InfoMessageAddMySqlInfoMessageEventHandler
            {
                // Receives the connection and each handler subscribed to its InfoMessage event.
                [ShimMethod("add_InfoMessage", 20)]
                set 
                {
                    // The add accessor, registered apart from remove.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "add_InfoMessage",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::MySql.Data.MySqlClient.MySqlInfoMessageEventHandler)
                        });
                }
            }

            /// <summary>Sets the InfoMessage.</summary>
            public static FakesDelegates.Action<MySqlConnection, MySqlInfoMessageEventHandler> InfoMessageRemoveMySqlInfoMessageEventHandler
            {
                // Receives the connection and each handler being unsubscribed.
                [ShimMethod("remove_InfoMessage", 20)]
                set 
                {
                    // The remove accessor with a MySqlInfoMessageEventHandler parameter.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "remove_InfoMessage",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::MySql.Data.MySqlClient.MySqlInfoMessageEventHandler)
                        });
                }
            }

            /// <summary>Sets the IsExecutingBuggyQuery.</summary>
            public static FakesDelegates.Func<MySqlConnection, bool> IsExecutingBuggyQueryGet
            {
                // The non-public IsExecutingBuggyQuery getter for every connection.
                [ShimMethod("get_IsExecutingBuggyQuery", 36)]
                set 
                {
                    // Boolean return and no parameters.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_IsExecutingBuggyQuery",
                        typeof(global::System.Boolean),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the IsExecutingBuggyQuery.</summary>
            public static FakesDelegates.Action<MySqlConnection, bool> IsExecutingBuggyQuerySetBoolean
            {
                // The matching non-public setter, which receives the connection and the new
                // Boolean.
                [ShimMethod("set_IsExecutingBuggyQuery", 36)]
                set 
                {
                    // Void return and one Boolean parameter.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "set_IsExecutingBuggyQuery",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::System.Boolean)
                        });
                }
            }

            /// <summary>Sets the OnInfoMessage.</summary>
            public static FakesDelegates.Action<MySqlConnection, MySqlInfoMessageEventArgs> OnInfoMessageMySqlInfoMessageEventArgs
            {
                // The non-public OnInfoMessage for every connection. The delegate receives the
                // connection and the event args.
                [ShimMethod("OnInfoMessage", 36)]
                set 
                {
                    // The event-args type identifies the overload.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "OnInfoMessage",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::MySql.Data.MySqlClient.MySqlInfoMessageEventArgs)
                        });
                }
            }

            /// <summary>Sets the Open.</summary>
            public static FakesDelegates.Action<MySqlConnection> Open
            {
                // Detours Open on every connection. The delegate receives the connection being
                // opened.
                [ShimMethod("Open", 20)]
                set 
                {
                    // Void return and no parameters.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "Open",
                        typeof(void),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the Ping.</summary>
            public static FakesDelegates.Func<MySqlConnection, bool> Ping
            {
                // The delegate's Boolean becomes Ping's result for whichever connection was
                // pinged.
                [ShimMethod("Ping", 20)]
                set 
                {
                    // Public instance registration with a Boolean return type.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "Ping",
                        typeof(global::System.Boolean),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the Reader.</summary>
            public static FakesDelegates.Func<MySqlConnection, MySqlDataReader> ReaderGet
            {
                // The non-public Reader getter for every connection.
                [ShimMethod("get_Reader", 36)]
                set 
                {
                    // MySqlDataReader return type.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_Reader",
                        typeof(global::MySql.Data.MySqlClient.MySqlDataReader),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the Reader.</summary>
            public static FakesDelegates.Action<MySqlConnection, MySqlDataReader> ReaderSetMySqlDataReader
            {
                // The non-public Reader setter. The delegate receives the connection and the
                // reader being assigned.
                [ShimMethod("set_Reader", 36)]
                set 
                {
                    // One MySqlDataReader parameter.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "set_Reader",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::MySql.Data.MySqlClient.MySqlDataReader)
                        });
                }
            }

            /// <summary>Sets the ServerThread.</summary>
            public static FakesDelegates.Func<MySqlConnection, int> ServerThreadGet
            {
                // The ServerThread getter for every connection, returning Int32.
                [ShimMethod("get_ServerThread", 20)]
                set 
                {
                    // Public accessor with no parameters.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_ServerThread",
                        typeof(global::System.Int32),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the ServerVersion.</summary>
            public static FakesDelegates.Func<MySqlConnection, string> ServerVersionGet
            {
                // The ServerVersion getter for every connection.
                [ShimMethod("get_ServerVersion", 20)]
                set 
                {
                    // String return type.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_ServerVersion",
                        typeof(global::System.String),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the SetState.</summary>
            public static FakesDelegates.Action<MySqlConnection, System.Data.ConnectionState, bool> SetStateConnectionStateBoolean
            {
                // Receives the connection, then the ConnectionState, then the Boolean, in the
                // order of the method's parameters.
                [ShimMethod("SetState", 36)]
                set 
                {
                    // The order of the array entries must match that parameter order.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "SetState",
                        typeof(void),
                        new Type[]
                        {
                            typeof(global::System.Data.ConnectionState),
                            typeof(global::System.Boolean)
                        });
                }
            }

            /// <summary>Sets the Settings.</summary>
            public static FakesDelegates.Func<MySqlConnection, MySqlConnectionStringBuilder> SettingsGet
            {
                // The non-public Settings getter for every connection.
                [ShimMethod("get_Settings", 36)]
                set 
                {
                    // MySqlConnectionStringBuilder return type.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_Settings",
                        typeof(global::MySql.Data.MySqlClient.MySqlConnectionStringBuilder),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the SoftClosed.</summary>
            public static FakesDelegates.Func<MySqlConnection, bool> SoftClosedGet
            {
                // The non-public SoftClosed getter for every connection.
                [ShimMethod("get_SoftClosed", 36)]
                set 
                {
                    // Boolean return type and no parameters.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_SoftClosed",
                        typeof(global::System.Boolean),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the State.</summary>
            public static FakesDelegates.Func<MySqlConnection, System.Data.ConnectionState> StateGet
            {
                // The State getter for every connection. Returning a fixed ConnectionState makes
                // all connections report it.
                [ShimMethod("get_State", 20)]
                set 
                {
                    // ConnectionState return type.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_State",
                        typeof(global::System.Data.ConnectionState),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the System.ICloneable.Clone.</summary>
            public static FakesDelegates.Func<MySqlConnection, object> SystemICloneableClone
            {
                // The explicit ICloneable.Clone for every connection, found under its full
                // interface-qualified name.
                [ShimMethod("System.ICloneable.Clone", 36)]
                set 
                {
                    // Non-public registration with an Object return type.
                    ShimRuntime.SetShimNonPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "System.ICloneable.Clone",
                        typeof(global::System.Object),
                        Type.EmptyTypes);
                }
            }

            /// <summary>Sets the UseCompression.</summary>
            public static FakesDelegates.Func<MySqlConnection, bool> UseCompressionGet
            {
                // The UseCompression getter for every connection.
                [ShimMethod("get_UseCompression", 20)]
                set 
                {
                    // Boolean return type and no parameters.
                    ShimRuntime.SetShimPublicInstance(
                        value,
                        typeof(MySqlConnection),
                        null,
                        "get_UseCompression",
                        typeof(global::System.Boolean),
                        Type.EmptyTypes);
                }
            }
        }
    }
}
