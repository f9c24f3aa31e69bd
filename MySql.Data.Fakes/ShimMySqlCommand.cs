/*
 * Lets a test replace what MySqlCommand members do through Microsoft Fakes shims. Each setter-only
 * property takes a delegate and hands it to ShimRuntime, together with the target method's name,
 * its return type and its parameter types. Properties on a ShimMySqlCommand object bind to the one
 * command held in Instance, so their delegates leave the command out and are widened by Uncurrify
 * to take it as the first argument. The static constructor and TrimSemicolons shims, and the
 * AllInstances members, pass null as the target and take the command explicitly, so they cover
 * every command. Behavior decides what unshimmed members do, and the Bind overloads route an
 * interface's members to another object; Fakes applies these registrations only while a
 * ShimsContext is open.
 */
namespace MySql.Data.MySqlClient.Fakes {
    /// <summary>
    /// Modifications ("Fakes") of the static methods and constructors, and all instances methods
    /// for type <see cref="global::MySql.Data.MySqlClient.MySqlCommand" />.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::MySql.Data.MySqlClient.MySqlCommand))]
    [global::System.Diagnostics.DebuggerDisplay("Correção de MySqlCommand")]
    public class ShimMySqlCommand : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.MySqlCommand> {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimMySqlCommand" /> class.
        /// </summary>
        public ShimMySqlCommand() {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ShimMySqlCommand" /> class.
        /// </summary>
        /// <param name="instance">The instance of the type that the <see cref="ShimMySqlCommand" /> will provide custom behavior for.</param>
        public ShimMySqlCommand(global::MySql.Data.MySqlClient.MySqlCommand instance) : base (instance) {
        }

        /// <summary>
        /// Sets the shim behavior for the given constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> Constructor {
            // The number in ShimMethod is a System.Reflection.BindingFlags mask. 20 is Public (16)
            // plus Instance (4), which matches the SetShimPublicInstance call below. Constructors
            // count as instance members, so every constructor shim here uses 20.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // After the name, the type list gives the return type first and then the parameter
                // types. So typeof(void) with nothing after it selects the parameterless
                // constructor. The null target makes the delegate run for every MySqlCommand built
                // this way, with the new object as its only argument. Inside it, a test can write
                // new ShimMySqlCommand(@this) to attach per-instance shims to that object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, ".ctor", typeof(void));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, string> ConstructorString {
            // Same mask as the other constructors. Only the parameter types appended in the setter
            // set these overloads apart from each other.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // Adding typeof(string) after the void return type makes only the one-string
                // constructor match. The delegate's first argument is the command being built and
                // its second is that string, in the same order as the type list.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, ".ctor", typeof(void), typeof(string));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, string, global::MySql.Data.MySqlClient.MySqlConnection> ConstructorStringMySqlConnection {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // Matches the (string, MySqlConnection) constructor. The delegate receives the
                // command followed by both constructor arguments, in the order the typeof entries
                // list them.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, ".ctor", typeof(void), typeof(string), typeof(global::MySql.Data.MySqlClient.MySqlConnection));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, string, global::MySql.Data.MySqlClient.MySqlConnection, global::MySql.Data.MySqlClient.MySqlTransaction> ConstructorStringMySqlConnectionMySqlTransaction {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // Matches the three-argument constructor. For example, a delegate (cmd, text,
                // conn, tx) => { } replaces that constructor's body, and cmd receives the object
                // the caller's new expression returns.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, ".ctor", typeof(void), typeof(string), typeof(global::MySql.Data.MySqlClient.MySqlConnection), typeof(global::MySql.Data.MySqlClient.MySqlTransaction));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given static method.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, string> TrimSemicolonsString {
            // 40 is NonPublic (32) plus Static (8). TrimSemicolons is a non-public static method,
            // which is why this property is static and registers through SetShimNonPublicStatic.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("TrimSemicolons", 40)]
            set {
                // No Uncurrify and a null target here, because a static method has no receiver.
                // The Func<string, string> maps the single string parameter, listed after the
                // string return type, to the replacement result for every caller.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), "TrimSemicolons", typeof(string), typeof(string));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> AddToBatchMySqlCommand {
            // 36 is NonPublic (32) plus Instance (4), matching SetShimNonPublicInstance. Every
            // non-public instance member in this class carries that same mask, while public
            // instance members carry 20.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("AddToBatch", 36)]
            set {
                // Uncurrify turns the test's Action<MySqlCommand>, which sees only the command
                // being added, into an Action<MySqlCommand, MySqlCommand> with the receiver in
                // front. The runtime calls shims with the instance first, so it needs that shape.
                // Passing this.Instance limits the detour to that one command.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlCommand>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "AddToBatch", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlCommand));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, global::System.Data.CommandBehavior> AsyncExecuteWrapperInt32CommandBehavior {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("AsyncExecuteWrapper", 36)]
            set {
                // AsyncExecuteWrapper takes an int and a CommandBehavior and returns nothing. The
                // type list void, int, CommandBehavior mirrors that order, and so does the
                // uncurried delegate (command, int, CommandBehavior).
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, int, global::System.Data.CommandBehavior>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "AsyncExecuteWrapper", typeof(void), typeof(int), typeof(global::System.Data.CommandBehavior));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.List<global::MySql.Data.MySqlClient.MySqlCommand>> BatchGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Batch", 36)]
            set {
                // Property getters are shimmed by their accessor name. get_Batch is listed with
                // only its return type, a List of MySqlCommand, and no parameters. Whatever list
                // the delegate returns is what the Batch property yields for this instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Collections.Generic.List<global::MySql.Data.MySqlClient.MySqlCommand>>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_Batch", typeof(global::System.Collections.Generic.List<global::MySql.Data.MySqlClient.MySqlCommand>));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> BatchableCommandTextGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_BatchableCommandText", 36)]
            set {
                // Same accessor pattern as get_Batch, for the non-public BatchableCommandText
                // getter, which returns a string.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, string>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_BatchableCommandText", typeof(string));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.IAsyncResult> BeginExecuteNonQuery {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("BeginExecuteNonQuery", 20)]
            set {
                // The first of two BeginExecuteNonQuery overloads. Its type list holds only the
                // IAsyncResult return type, so it matches the parameterless overload and leaves
                // the (AsyncCallback, object) one below untouched.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.IAsyncResult>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "BeginExecuteNonQuery", typeof(global::System.IAsyncResult));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.AsyncCallback, object, global::System.IAsyncResult> BeginExecuteNonQueryAsyncCallbackObject {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("BeginExecuteNonQuery", 20)]
            set {
                // Selects the (AsyncCallback, object) overload by listing both parameter types
                // after the return type. The test's Func receives the callback and the state
                // object, and the IAsyncResult it returns is what the caller gets back.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.AsyncCallback, object, global::System.IAsyncResult>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "BeginExecuteNonQuery", typeof(global::System.IAsyncResult), typeof(global::System.AsyncCallback), typeof(object));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.IAsyncResult> BeginExecuteReader {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("BeginExecuteReader", 20)]
            set {
                // Parameterless BeginExecuteReader. It is registered separately from the
                // CommandBehavior overload, so a test that shims only one of them still reaches
                // the real code through the other.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.IAsyncResult>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "BeginExecuteReader", typeof(global::System.IAsyncResult));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.CommandBehavior, global::System.IAsyncResult> BeginExecuteReaderCommandBehavior {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("BeginExecuteReader", 20)]
            set {
                // typeof(CommandBehavior) after the IAsyncResult return type picks this overload,
                // and the delegate gets the behavior flags the caller passed.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandBehavior, global::System.IAsyncResult>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "BeginExecuteReader", typeof(global::System.IAsyncResult), typeof(global::System.Data.CommandBehavior));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action Cancel {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Cancel", 20)]
            set {
                // An argument-free Action replaces the whole public Cancel body for this command.
                // Uncurrify adds the instance slot so the runtime can call it as (command).
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "Cancel", typeof(void));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action CheckState {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CheckState", 36)]
            set {
                // CheckState is a non-public void method with no parameters, so it has the same
                // delegate shape as Cancel but uses the non-public registration and mask 36.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "CheckState", typeof(void));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action Close {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Close", 36)]
            set {
                // Close here is the non-public parameterless void member, found by name with the
                // non-public flag. No public member is affected.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "Close", typeof(void));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> CommandTextGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CommandText", 20)]
            set {
                // Getter and setter are separate methods. Shimming get_CommandText changes only
                // what reads return, for example () => "SELECT 1", and assignments still run the
                // real setter unless CommandTextSetString is also set.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, string>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_CommandText", typeof(string));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> CommandTextSetString {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CommandText", 20)]
            set {
                // set_CommandText is void with one string parameter. The delegate receives the
                // assigned value and, once it is shimmed, decides on its own whether anything is
                // stored.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, string>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "set_CommandText", typeof(void), typeof(string));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> CommandTimeoutGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CommandTimeout", 20)]
            set {
                // Returns the int that reads of CommandTimeout see on this command. It does not
                // register the setter shim below.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, int>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_CommandTimeout", typeof(int));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> CommandTimeoutSetInt32 {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CommandTimeout", 20)]
            set {
                // Receives each value assigned to CommandTimeout. Paired with CommandTimeoutGet, a
                // test can keep its own value in a closure variable.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, int>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "set_CommandTimeout", typeof(void), typeof(int));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.CommandType> CommandTypeGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CommandType", 20)]
            set {
                // The getter's return type is System.Data.CommandType, so the delegate must
                // produce one of that enum's values.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandType>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_CommandType", typeof(global::System.Data.CommandType));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.CommandType> CommandTypeSetCommandType {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CommandType", 20)]
            set {
                // The setter takes a CommandType, listed after the void return type, and the
                // delegate receives each assigned value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandType>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "set_CommandType", typeof(void), typeof(global::System.Data.CommandType));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlConnection> ConnectionGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Connection", 20)]
            set {
                // Public Connection getter, typed as MySqlConnection. It is registered apart from
                // the base-typed get_DbConnection below, so setting one does not register the
                // other.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlConnection>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_Connection", typeof(global::MySql.Data.MySqlClient.MySqlConnection));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlConnection> ConnectionSetMySqlConnection {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Connection", 20)]
            set {
                // Public Connection setter. The assigned MySqlConnection goes to the delegate
                // instead of the real setter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlConnection>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "set_Connection", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlConnection));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbParameter> CreateDbParameter {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CreateDbParameter", 36)]
            set {
                // The non-public CreateDbParameter returns the base DbParameter type. Its shim is
                // separate from the public CreateParameter below.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "CreateDbParameter", typeof(global::System.Data.Common.DbParameter));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter> CreateParameter {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CreateParameter", 20)]
            set {
                // Public CreateParameter returning MySqlParameter. For example, () => new
                // MySqlParameter() replaces it for this command.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "CreateParameter", typeof(global::MySql.Data.MySqlClient.MySqlParameter));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbConnection> DbConnectionGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbConnection", 36)]
            set {
                // Non-public get_DbConnection, typed as DbConnection, registered under its own
                // name with mask 36.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbConnection>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_DbConnection", typeof(global::System.Data.Common.DbConnection));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.Common.DbConnection> DbConnectionSetDbConnection {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DbConnection", 36)]
            set {
                // Non-public set_DbConnection, taking a DbConnection. It is distinct from
                // set_Connection above.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbConnection>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "set_DbConnection", typeof(void), typeof(global::System.Data.Common.DbConnection));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbParameterCollection> DbParameterCollectionGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbParameterCollection", 36)]
            set {
                // Only a getter is shimmed for DbParameterCollection. The delegate's return value
                // becomes the collection reads of that property yield.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbParameterCollection>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_DbParameterCollection", typeof(global::System.Data.Common.DbParameterCollection));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbTransaction> DbTransactionGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbTransaction", 36)]
            set {
                // Non-public DbTransaction getter, returning the base DbTransaction type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbTransaction>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_DbTransaction", typeof(global::System.Data.Common.DbTransaction));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.Common.DbTransaction> DbTransactionSetDbTransaction {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DbTransaction", 36)]
            set {
                // Non-public DbTransaction setter, taking a DbTransaction. It is separate from
                // set_Transaction further down.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbTransaction>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "set_DbTransaction", typeof(void), typeof(global::System.Data.Common.DbTransaction));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> DesignTimeVisibleGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DesignTimeVisible", 20)]
            set {
                // Public bool getter. The delegate alone decides the returned value for this
                // command.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_DesignTimeVisible", typeof(bool));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> DesignTimeVisibleSetBoolean {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DesignTimeVisible", 20)]
            set {
                // Public bool setter. Each assigned value goes to the delegate.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "set_DesignTimeVisible", typeof(void), typeof(bool));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> DisposeBoolean {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Dispose", 36)]
            set {
                // Only the non-public Dispose(bool) is registered. The typeof(bool) entry is what
                // picks this overload by signature, and the delegate receives that flag.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "Dispose", typeof(void), typeof(bool));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.IAsyncResult, int> EndExecuteNonQueryIAsyncResult {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("EndExecuteNonQuery", 20)]
            set {
                // A worked case of the list order: int, the return type, comes first and
                // IAsyncResult, the only parameter, second. The Func<IAsyncResult, int> follows
                // the same order, with the result type last.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.IAsyncResult, int>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "EndExecuteNonQuery", typeof(int), typeof(global::System.IAsyncResult));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.IAsyncResult, global::MySql.Data.MySqlClient.MySqlDataReader> EndExecuteReaderIAsyncResult {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("EndExecuteReader", 20)]
            set {
                // As with EndExecuteNonQuery, the list names MySqlDataReader as the result before
                // the IAsyncResult parameter. The delegate returns the reader the caller receives.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.IAsyncResult, global::MySql.Data.MySqlClient.MySqlDataReader>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "EndExecuteReader", typeof(global::MySql.Data.MySqlClient.MySqlDataReader), typeof(global::System.IAsyncResult));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<long> EstimatedSize {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("EstimatedSize", 36)]
            set {
                // Non-public method with no parameters returning long. The value the delegate
                // returns replaces the computed one for this command.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, long>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "EstimatedSize", typeof(long));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.CommandBehavior, global::System.Data.Common.DbDataReader> ExecuteDbDataReaderCommandBehavior {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteDbDataReader", 36)]
            set {
                // Non-public ExecuteDbDataReader taking CommandBehavior and returning the base
                // DbDataReader. It is registered apart from both public ExecuteReader overloads.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandBehavior, global::System.Data.Common.DbDataReader>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "ExecuteDbDataReader", typeof(global::System.Data.Common.DbDataReader), typeof(global::System.Data.CommandBehavior));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> ExecuteNonQuery {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteNonQuery", 20)]
            set {
                // For example, ExecuteNonQuery = () => 1 makes every call on this command return 1
                // without running the real method.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, int>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "ExecuteNonQuery", typeof(int));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDataReader> ExecuteReader {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteReader", 20)]
            set {
                // Parameterless ExecuteReader. The CommandBehavior overload below needs its own
                // shim.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlDataReader>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "ExecuteReader", typeof(global::MySql.Data.MySqlClient.MySqlDataReader));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.CommandBehavior, global::MySql.Data.MySqlClient.MySqlDataReader> ExecuteReaderCommandBehavior {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteReader", 20)]
            set {
                // The CommandBehavior overload, matched by that parameter type after the
                // MySqlDataReader return type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandBehavior, global::MySql.Data.MySqlClient.MySqlDataReader>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "ExecuteReader", typeof(global::MySql.Data.MySqlClient.MySqlDataReader), typeof(global::System.Data.CommandBehavior));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object> ExecuteScalar {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteScalar", 20)]
            set {
                // Whatever object the delegate returns, null included, is what ExecuteScalar
                // yields on this command.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, object>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "ExecuteScalar", typeof(object));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> GetCommandTextForBatching {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("GetCommandTextForBatching", 36)]
            set {
                // Non-public, parameterless, returning string. Its type list therefore has a
                // single entry.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, string>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "GetCommandTextForBatching", typeof(string));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.CommandBehavior> HandleCommandBehaviorsCommandBehavior {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("HandleCommandBehaviors", 36)]
            set {
                // Non-public void method with one CommandBehavior parameter. The delegate sees the
                // flags that were passed in.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandBehavior>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "HandleCommandBehaviors", typeof(void), typeof(global::System.Data.CommandBehavior));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> IsPreparedGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_IsPrepared", 20)]
            set {
                // Only the getter of IsPrepared is shimmed, so the delegate decides what reads
                // report.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_IsPrepared", typeof(bool));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<long> LastInsertedIdGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_LastInsertedId", 20)]
            set {
                // The getter returns long, and the delegate's value replaces it on this command.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, long>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_LastInsertedId", typeof(long));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameterCollection> ParametersGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Parameters", 20)]
            set {
                // The getter returns MySqlParameterCollection, and the delegate's collection is
                // what callers get back.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlParameterCollection>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_Parameters", typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action Prepare {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Prepare", 20)]
            set {
                // The public parameterless Prepare, with mask 20. The same-named Prepare(int)
                // below is non-public, so both the mask and the type list differ between the two
                // registrations.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "Prepare", typeof(void));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> PrepareInt32 {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Prepare", 36)]
            set {
                // Non-public Prepare taking an int, picked by typeof(int) and the non-public
                // registration. The delegate receives that int.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, int>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "Prepare", typeof(void), typeof(int));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object> SystemICloneableClone {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("System.ICloneable.Clone", 36)]
            set {
                // An explicit interface implementation carries its full name,
                // System.ICloneable.Clone, and C# emits it as private. That is why it is
                // registered as non-public.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, object>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "System.ICloneable.Clone", typeof(object));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> TimedOutGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_TimedOut", 36)]
            set {
                // Non-public bool getter, registered by accessor name like the other property
                // shims.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_TimedOut", typeof(bool));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<object> TimeoutExpiredObject {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("TimeoutExpired", 36)]
            set {
                // Non-public void method taking an object. The delegate receives that object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, object>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "TimeoutExpired", typeof(void), typeof(object));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlTransaction> TransactionGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Transaction", 20)]
            set {
                // Public Transaction getter returning MySqlTransaction. It is separate from the
                // base-typed get_DbTransaction.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlTransaction>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_Transaction", typeof(global::MySql.Data.MySqlClient.MySqlTransaction));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlTransaction> TransactionSetMySqlTransaction {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Transaction", 20)]
            set {
                // Public Transaction setter. The assigned MySqlTransaction goes to the delegate.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlTransaction>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "set_Transaction", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlTransaction));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> UpdateCountGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_UpdateCount", 36)]
            set {
                // Non-public int getter, shimmed by accessor name.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, int>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_UpdateCount", typeof(int));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.UpdateRowSource> UpdatedRowSourceGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_UpdatedRowSource", 20)]
            set {
                // Getter returning the System.Data.UpdateRowSource enum.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.UpdateRowSource>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "get_UpdatedRowSource", typeof(global::System.Data.UpdateRowSource));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the given method.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.UpdateRowSource> UpdatedRowSourceSetUpdateRowSource {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_UpdatedRowSource", 20)]
            set {
                // Setter taking an UpdateRowSource value, listed after void.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.UpdateRowSource>(), typeof(global::MySql.Data.MySqlClient.MySqlCommand), this.Instance, "set_UpdatedRowSource", typeof(void), typeof(global::System.Data.UpdateRowSource));
            }
        }

        /// <summary>
        /// Sets the shim behavior for the methods that bind to any instance of
        /// type <see cref="global::MySql.Data.MySqlClient.MySqlCommand" />.
        /// </summary>
        public static class AllInstances {
            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlCommand> AddToBatchMySqlCommand {
                // Same name and mask as the instance property AddToBatchMySqlCommand. Only the
                // delegate shape and the target in the setter differ.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("AddToBatch", 36)]
                set {
                    // The delegate already takes the command first, so no Uncurrify is needed. The
                    // null target applies it to every MySqlCommand, including commands created
                    // inside the code under test that a test never sees.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "AddToBatch", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlCommand));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, int, global::System.Data.CommandBehavior> AsyncExecuteWrapperInt32CommandBehavior {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("AsyncExecuteWrapper", 36)]
                set {
                    // The delegate receives the command and then the int and CommandBehavior,
                    // matching the void, int, CommandBehavior list.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "AsyncExecuteWrapper", typeof(void), typeof(int), typeof(global::System.Data.CommandBehavior));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Collections.Generic.List<global::MySql.Data.MySqlClient.MySqlCommand>> BatchGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Batch", 36)]
                set {
                    // For any command, the delegate maps that command to the List it reports as
                    // Batch.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_Batch", typeof(global::System.Collections.Generic.List<global::MySql.Data.MySqlClient.MySqlCommand>));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, string> BatchableCommandTextGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_BatchableCommandText", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_BatchableCommandText", typeof(string));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.IAsyncResult> BeginExecuteNonQuery {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("BeginExecuteNonQuery", 20)]
                set {
                    // Covers the parameterless overload for all commands. The callback overload
                    // below is registered on its own.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "BeginExecuteNonQuery", typeof(global::System.IAsyncResult));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.AsyncCallback, object, global::System.IAsyncResult> BeginExecuteNonQueryAsyncCallbackObject {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("BeginExecuteNonQuery", 20)]
                set {
                    // For every command, receives the command, the callback and the state object,
                    // and returns the IAsyncResult the caller sees.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "BeginExecuteNonQuery", typeof(global::System.IAsyncResult), typeof(global::System.AsyncCallback), typeof(object));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.IAsyncResult> BeginExecuteReader {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("BeginExecuteReader", 20)]
                set {
                    // Parameterless BeginExecuteReader for all commands.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "BeginExecuteReader", typeof(global::System.IAsyncResult));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandBehavior, global::System.IAsyncResult> BeginExecuteReaderCommandBehavior {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("BeginExecuteReader", 20)]
                set {
                    // CommandBehavior overload for all commands. The flags arrive after the
                    // command argument.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "BeginExecuteReader", typeof(global::System.IAsyncResult), typeof(global::System.Data.CommandBehavior));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> Cancel {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Cancel", 20)]
                set {
                    // The command argument lets one delegate tell apart the commands it is called
                    // for.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "Cancel", typeof(void));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> CheckState {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CheckState", 36)]
                set {
                    // Non-public CheckState on every command, registered with the non-public call
                    // to match mask 36.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "CheckState", typeof(void));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> Close {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Close", 36)]
                set {
                    // Non-public Close on every command.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "Close", typeof(void));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, string> CommandTextGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CommandText", 20)]
                set {
                    // Maps each command to the CommandText reads should return. For example, c =>
                    // "SELECT 1" gives the same text for all of them.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_CommandText", typeof(string));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, string> CommandTextSetString {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CommandText", 20)]
                set {
                    // Receives each command and the text assigned to it. The getter keeps its real
                    // behavior unless CommandTextGet is also set.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "set_CommandText", typeof(void), typeof(string));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, int> CommandTimeoutGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CommandTimeout", 20)]
                set {
                    // Maps each command to its reported timeout.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_CommandTimeout", typeof(int));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, int> CommandTimeoutSetInt32 {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CommandTimeout", 20)]
                set {
                    // Receives the command and each assigned timeout.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "set_CommandTimeout", typeof(void), typeof(int));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandType> CommandTypeGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CommandType", 20)]
                set {
                    // Maps each command to a CommandType value.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_CommandType", typeof(global::System.Data.CommandType));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandType> CommandTypeSetCommandType {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CommandType", 20)]
                set {
                    // Receives the command and the CommandType assigned to it.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "set_CommandType", typeof(void), typeof(global::System.Data.CommandType));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlConnection> ConnectionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Connection", 20)]
                set {
                    // Maps each command to the MySqlConnection its Connection property returns.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_Connection", typeof(global::MySql.Data.MySqlClient.MySqlConnection));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlConnection> ConnectionSetMySqlConnection {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Connection", 20)]
                set {
                    // Receives the command and the connection assigned to it.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "set_Connection", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlConnection));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbParameter> CreateDbParameter {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CreateDbParameter", 36)]
                set {
                    // Non-public DbParameter factory, shimmed for every command.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "CreateDbParameter", typeof(global::System.Data.Common.DbParameter));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlParameter> CreateParameter {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("CreateParameter", 20)]
                set {
                    // Public MySqlParameter factory, shimmed for every command.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "CreateParameter", typeof(global::MySql.Data.MySqlClient.MySqlParameter));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbConnection> DbConnectionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbConnection", 36)]
                set {
                    // Non-public DbConnection getter, shimmed for every command.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_DbConnection", typeof(global::System.Data.Common.DbConnection));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbConnection> DbConnectionSetDbConnection {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DbConnection", 36)]
                set {
                    // Non-public DbConnection setter, shimmed for every command.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "set_DbConnection", typeof(void), typeof(global::System.Data.Common.DbConnection));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbParameterCollection> DbParameterCollectionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbParameterCollection", 36)]
                set {
                    // Maps each command to its DbParameterCollection.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_DbParameterCollection", typeof(global::System.Data.Common.DbParameterCollection));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbTransaction> DbTransactionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbTransaction", 36)]
                set {
                    // Maps each command to its DbTransaction.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_DbTransaction", typeof(global::System.Data.Common.DbTransaction));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.Common.DbTransaction> DbTransactionSetDbTransaction {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DbTransaction", 36)]
                set {
                    // Receives the command and the DbTransaction assigned to it.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "set_DbTransaction", typeof(void), typeof(global::System.Data.Common.DbTransaction));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, bool> DesignTimeVisibleGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DesignTimeVisible", 20)]
                set {
                    // Maps each command to a bool for DesignTimeVisible.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_DesignTimeVisible", typeof(bool));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, bool> DesignTimeVisibleSetBoolean {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DesignTimeVisible", 20)]
                set {
                    // Receives the command and the assigned bool.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "set_DesignTimeVisible", typeof(void), typeof(bool));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, bool> DisposeBoolean {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Dispose", 36)]
                set {
                    // Replaces Dispose(bool) on every command. The bool follows the command
                    // argument.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "Dispose", typeof(void), typeof(bool));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.IAsyncResult, int> EndExecuteNonQueryIAsyncResult {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("EndExecuteNonQuery", 20)]
                set {
                    // The delegate's int result becomes what EndExecuteNonQuery returns for the
                    // given command and IAsyncResult.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "EndExecuteNonQuery", typeof(int), typeof(global::System.IAsyncResult));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.IAsyncResult, global::MySql.Data.MySqlClient.MySqlDataReader> EndExecuteReaderIAsyncResult {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("EndExecuteReader", 20)]
                set {
                    // The delegate's reader becomes what EndExecuteReader returns for the given
                    // command and IAsyncResult.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "EndExecuteReader", typeof(global::MySql.Data.MySqlClient.MySqlDataReader), typeof(global::System.IAsyncResult));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, long> EstimatedSize {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("EstimatedSize", 36)]
                set {
                    // Maps each command to the long that EstimatedSize reports.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "EstimatedSize", typeof(long));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandBehavior, global::System.Data.Common.DbDataReader> ExecuteDbDataReaderCommandBehavior {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteDbDataReader", 36)]
                set {
                    // Maps (command, CommandBehavior) to the DbDataReader returned.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "ExecuteDbDataReader", typeof(global::System.Data.Common.DbDataReader), typeof(global::System.Data.CommandBehavior));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, int> ExecuteNonQuery {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteNonQuery", 20)]
                set {
                    // For example, c => 0 makes ExecuteNonQuery return 0 on every command.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "ExecuteNonQuery", typeof(int));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlDataReader> ExecuteReader {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteReader", 20)]
                set {
                    // Parameterless ExecuteReader for all commands.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "ExecuteReader", typeof(global::MySql.Data.MySqlClient.MySqlDataReader));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandBehavior, global::MySql.Data.MySqlClient.MySqlDataReader> ExecuteReaderCommandBehavior {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteReader", 20)]
                set {
                    // CommandBehavior overload of ExecuteReader for all commands.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "ExecuteReader", typeof(global::MySql.Data.MySqlClient.MySqlDataReader), typeof(global::System.Data.CommandBehavior));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, object> ExecuteScalar {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ExecuteScalar", 20)]
                set {
                    // Maps each command to the scalar object it returns.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "ExecuteScalar", typeof(object));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, string> GetCommandTextForBatching {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("GetCommandTextForBatching", 36)]
                set {
                    // Maps each command to the string GetCommandTextForBatching returns.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "GetCommandTextForBatching", typeof(string));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.CommandBehavior> HandleCommandBehaviorsCommandBehavior {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("HandleCommandBehaviors", 36)]
                set {
                    // Receives the command and the CommandBehavior passed in.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "HandleCommandBehaviors", typeof(void), typeof(global::System.Data.CommandBehavior));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, bool> IsPreparedGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_IsPrepared", 20)]
                set {
                    // Maps each command to its IsPrepared value.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_IsPrepared", typeof(bool));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, long> LastInsertedIdGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_LastInsertedId", 20)]
                set {
                    // Maps each command to its LastInsertedId value.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_LastInsertedId", typeof(long));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlParameterCollection> ParametersGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Parameters", 20)]
                set {
                    // Maps each command to its Parameters collection.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_Parameters", typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand> Prepare {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Prepare", 20)]
                set {
                    // Public parameterless Prepare on all commands. It is separate from
                    // PrepareInt32.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "Prepare", typeof(void));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, int> PrepareInt32 {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Prepare", 36)]
                set {
                    // Non-public Prepare(int) on all commands. The int follows the command
                    // argument.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "Prepare", typeof(void), typeof(int));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, object> SystemICloneableClone {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("System.ICloneable.Clone", 36)]
                set {
                    // Explicit ICloneable.Clone on every command, registered as non-public for the
                    // same reason as the instance version.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "System.ICloneable.Clone", typeof(object));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, bool> TimedOutGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_TimedOut", 36)]
                set {
                    // Maps each command to its TimedOut value.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_TimedOut", typeof(bool));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, object> TimeoutExpiredObject {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("TimeoutExpired", 36)]
                set {
                    // Receives the command and the object passed in.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "TimeoutExpired", typeof(void), typeof(object));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlTransaction> TransactionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Transaction", 20)]
                set {
                    // Maps each command to its MySqlTransaction.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_Transaction", typeof(global::MySql.Data.MySqlClient.MySqlTransaction));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, global::MySql.Data.MySqlClient.MySqlTransaction> TransactionSetMySqlTransaction {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Transaction", 20)]
                set {
                    // Receives the command and the transaction assigned to it.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "set_Transaction", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlTransaction));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, int> UpdateCountGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_UpdateCount", 36)]
                set {
                    // Maps each command to its UpdateCount value.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_UpdateCount", typeof(int));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.UpdateRowSource> UpdatedRowSourceGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_UpdatedRowSource", 20)]
                set {
                    // Maps each command to an UpdateRowSource value.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "get_UpdatedRowSource", typeof(global::System.Data.UpdateRowSource));
                }
            }

            /// <summary>
            /// Sets the shim behavior for the given method.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlCommand, global::System.Data.UpdateRowSource> UpdatedRowSourceSetUpdateRowSource {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_UpdatedRowSource", 20)]
                set {
                    // Receives the command and the UpdateRowSource assigned to it.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlCommand), null, "set_UpdatedRowSource", typeof(void), typeof(global::System.Data.UpdateRowSource));
                }
            }
        }

        /// <summary>
        /// Sets the behavior of the shim for the type <see cref="global::MySql.Data.MySqlClient.MySqlCommand" />.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            // Attaches to the type as a whole, not to Instance, which is why Behavior and both
            // helpers are static. Like the shim properties, it has a setter only.
            set { global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlCommand), value); }
        }

        /// <summary>
        /// Sets the shim behavior to the <see cref="global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy" /> behavior.
        /// </summary>
        public static void BehaveAsCurrent() {
            // CurrentProxy is a proxy for ShimBehaviors.Current. Unshimmed members of this type
            // follow whatever that global behavior is when they are called.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Sets the shim behavior to the <see cref="global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented" /> behavior, which throws a <see cref="System.NotImplementedException" />
        /// if the method is not faked.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            // After this call, a test that sets only the shims it expects fails at once on any
            // other member of the type the code under test reaches.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Binds the members of the given interface to this shim.
        /// </summary>
        /// <param name="target">The shim binding target.</param>
        /// <returns>The modified object.</returns>
        /// <exception cref="global::System.ArgumentNullException">The argument <paramref name="target" /> is null.</exception>
        public ShimMySqlCommand Bind(global::System.ComponentModel.IComponent target) {
            // Checked before anything is registered, so a null argument leaves the shim unchanged.
            if (target == null) {
                throw new global::System.ArgumentNullException("target");
            }
            // The generic arguments name the shimmed type, this shim type and the interface. The
            // runtime then routes the IComponent members of Instance to target's implementation.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlCommand, ShimMySqlCommand, global::System.ComponentModel.IComponent>(this, target);
            // Returning this lets Bind calls chain on one shim, for example shim.Bind(a).Bind(b).
            return this;
        }

        /// <summary>
        /// Binds the members of the given interface to this shim.
        /// </summary>
        /// <param name="target">The shim binding target.</param>
        /// <returns>The modified object.</returns>
        /// <exception cref="global::System.ArgumentNullException">The argument <paramref name="target" /> is null.</exception>
        public ShimMySqlCommand Bind(global::System.Data.IDbCommand target) {
            // Same guard as the other Bind overloads. A null target is rejected before binding.
            if (target == null) {
                throw new global::System.ArgumentNullException("target");
            }
            // Routes the IDbCommand members of Instance to target, so a separate IDbCommand
            // implementation can answer those calls.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlCommand, ShimMySqlCommand, global::System.Data.IDbCommand>(this, target);
            // Returns the same shim so further binds or property shims can follow in one
            // expression.
            return this;
        }

        /// <summary>
        /// Binds the members of the given interface to this shim.
        /// </summary>
        /// <param name="target">The shim binding target.</param>
        /// <returns>The modified object.</returns>
        /// <exception cref="global::System.ArgumentNullException">The argument <paramref name="target" /> is null.</exception>
        public ShimMySqlCommand Bind(global::System.ICloneable target) {
            // Rejects a null target before anything is registered.
            if (target == null) {
                throw new global::System.ArgumentNullException("target");
            }
            // Routes ICloneable.Clone on Instance to target's implementation.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlCommand, ShimMySqlCommand, global::System.ICloneable>(this, target);
            return this;
        }

        /// <summary>
        /// Binds the members of the given interface to this shim.
        /// </summary>
        /// <param name="target">The shim binding target.</param>
        /// <returns>The modified object.</returns>
        /// <exception cref="global::System.ArgumentNullException">The argument <paramref name="target" /> is null.</exception>
        public ShimMySqlCommand Bind(global::System.IDisposable target) {
            // Rejects a null target before anything is registered.
            if (target == null) {
                throw new global::System.ArgumentNullException("target");
            }
            // Routes the IDisposable members of Instance to target's implementation.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlCommand, ShimMySqlCommand, global::System.IDisposable>(this, target);
            // Returns this so calls can be chained.
            return this;
        }
    }
}
