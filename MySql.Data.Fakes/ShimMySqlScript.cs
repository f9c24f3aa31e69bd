/*
 * Lets tests that run inside a Fakes shims context swap MySqlScript members for delegates,
 * covering public and non-public methods, constructors, property accessors and event add and
 * remove accessors. Each replaceable member maps to a write-only property whose setter hands the
 * delegate to ShimRuntime together with the target type, the member's name, its return type and
 * its parameter types, which together pick exactly one overload. Properties on a ShimMySqlScript
 * object bind to the wrapped Instance only, while the constructor properties and those in
 * AllInstances bind with a null target and so reach every MySqlScript. The static Behavior members
 * decide what happens when code calls a member for which no delegate was set.
 */
namespace MySql.Data.MySqlClient.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Sdk;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System;
    using System.Collections.Generic;
    
    
    /// <summary>
    ///Shim type for <see cref="T:MySql.Data.MySqlClient.MySqlScript" />
    ///</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Correção de MySqlScript")]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::MySql.Data.MySqlClient.MySqlScript))]
    public class ShimMySqlScript : ShimBase<global::MySql.Data.MySqlClient.MySqlScript>
    {
        /// <summary>
        /// Construtor default, usado na criação de uma instância compartilhada.
        ///</summary>
        public ShimMySqlScript()
        {
        }
        
        /// <summary>
        /// Construtor de criação de instância parametrizada.
        ///</summary>
        public ShimMySqlScript(global::MySql.Data.MySqlClient.MySqlScript instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Makes each MySqlScript member without a delegate of its own follow
        /// ShimBehaviors.CurrentProxy, which defers to whatever ShimBehaviors.Current is at the
        /// moment of the call, so a later change of that global setting still takes effect here.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Makes a call to any MySqlScript member that has no delegate throw instead of running the
        /// real code, so a test finds out at once which members it reaches without having shimmed
        /// them.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Write-only and static: the value is attached to the MySqlScript type as a whole, not to
        /// the Instance of any wrapper, so it affects every MySqlScript until the shims context
        /// ends.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlScript), value);
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de BreakScriptIntoLines.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.List<int>> BreakScriptIntoLines
        {
            // The attribute names the real member and a flag value used to find it; the members
            // registered below through SetShimNonPublicInstance carry 36 and those registered
            // through SetShimPublicInstance carry 20, so the attribute and the call must change
            // together.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("BreakScriptIntoLines", 36)]
            set
            {
                // Uncurrify turns the parameterless Func into one that also receives the
                // MySqlScript, the shape ShimRuntime stores; with this.Instance as the target,
                // only calls on that one object get the delegate's list. The return type and the
                // empty Type array must match the real method's signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "BreakScriptIntoLines", typeof(List<int>), new Type[0]);
            }
        }

        /// <summary>
        /// Obtém ou define o comportamento de correção de get_Connection.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlConnection> ConnectionGet
        {
            // get_Connection is the runtime name of the Connection property's getter, so this
            // replaces what reading script.Connection returns.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Connection", 20)]
            set
            {
                // Bound to this.Instance, so every other MySqlScript keeps its real Connection
                // getter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "get_Connection", typeof(global::MySql.Data.MySqlClient.MySqlConnection), new Type[0]);
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de set_Connection.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlConnection> ConnectionSetMySqlConnection
        {
            // The setter is shimmed apart from the getter; once this delegate is set, a value
            // assigned to Connection on this object never reaches the real setter unless the
            // delegate passes it on, so the real getter will not see it.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Connection", 20)]
            set
            {
                // typeof(void) with one MySqlConnection parameter identifies the setter; the
                // delegate receives the value being assigned.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "set_Connection", typeof(void), new Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlConnection)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de .ctor.
        ///</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript> Constructor
        {
            // Static because no object exists yet to wrap; the delegate runs in place of the
            // parameterless constructor and gets the new MySqlScript as its only argument.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // No Uncurrify here, since the delegate's first parameter already is the object
                // being built, and the null target applies it to every construction. The real
                // constructor body does not run, so fields it would set, initializers included,
                // keep their default values unless the delegate sets them.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, ".ctor", typeof(void), new Type[0]);
            }
        }

        /// <summary>
        /// Obtém ou define o comportamento de correção de .ctor.
        ///</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, global::MySql.Data.MySqlClient.MySqlConnection> ConstructorMySqlConnection
        {
            // All four constructor properties register under the name .ctor; only the Type array
            // separates them, so this one replaces just the constructor taking a single
            // MySqlConnection.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, ".ctor", typeof(void), new Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlConnection)});
            }
        }

        /// <summary>
        /// Obtém ou define o comportamento de correção de .ctor.
        ///</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, global::MySql.Data.MySqlClient.MySqlConnection, string> ConstructorMySqlConnectionString
        {
            // Example: new MySqlScript(conn, "SELECT 1;") reaches this delegate as (script, conn,
            // "SELECT 1;"), while new MySqlScript("SELECT 1;") goes to ConstructorString instead.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The order in the Type array must follow the real constructor, MySqlConnection
                // first and string second, or a different overload is matched or none at all.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, ".ctor", typeof(void), new Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlConnection),
                            typeof(string)});
            }
        }

        /// <summary>
        /// Obtém ou define o comportamento de correção de .ctor.
        ///</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, string> ConstructorString
        {
            // Replaces the constructor that takes only a string; the delegate gets the new object
            // and that string.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, ".ctor", typeof(void), new Type[] {
                            typeof(string)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de get_Delimiter.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> DelimiterGet
        {
            // Example: DelimiterGet = () => "$$" makes reading Delimiter on this object return
            // "$$", whatever was assigned before, since the real getter no longer runs.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Delimiter", 20)]
            set
            {
                // Instance-bound like ConnectionGet; a delegate set through
                // AllInstances.DelimiterGet covers other objects as well.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "get_Delimiter", typeof(string), new Type[0]);
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de set_Delimiter.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> DelimiterSetString
        {
            // Replaces the Delimiter setter on this object; the assigned string arrives as the
            // delegate's argument and is not stored by the real setter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Delimiter", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "set_Delimiter", typeof(void), new Type[] {
                            typeof(string)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de add_Error.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScriptErrorEventHandler> ErrorAddMySqlScriptErrorEventHandler
        {
            // add_Error is the add accessor of the Error event; once replaced, subscribing with +=
            // on this object runs the delegate instead of storing the handler, so the real event
            // cannot raise that handler unless the delegate forwards the subscription.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_Error", 20)]
            set
            {
                // The single MySqlScriptErrorEventHandler parameter is the handler being
                // subscribed.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "add_Error", typeof(void), new Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventHandler)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de remove_Error.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScriptErrorEventHandler> ErrorRemoveMySqlScriptErrorEventHandler
        {
            // Replaces the remove accessor, so unsubscribing with -= on this object runs the
            // delegate and does not touch the real event's handler list.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_Error", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "remove_Error", typeof(void), new Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventHandler)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de Execute.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> Execute
        {
            // Example: Execute = () => 3 makes script.Execute() on this object return 3 without
            // running the real Execute at all.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Execute", 20)]
            set
            {
                // The int return type and empty parameter list select the parameterless Execute
                // overload.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "Execute", typeof(int), new Type[0]);
            }
        }

        /// <summary>
        /// Obtém ou define o comportamento de correção de FindLineNumber.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::System.Collections.Generic.List<int>, int> FindLineNumberInt32ListOfInt32
        {
            // FindLineNumber is non-public, hence the other flag value and the NonPublic
            // registration below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("FindLineNumber", 36)]
            set
            {
                // The delegate's arguments follow the Type array: an int and then a List<int>,
                // with an int result returned to the caller inside MySqlScript.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "FindLineNumber", typeof(int), new Type[] {
                            typeof(int),
                            typeof(List<int>)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de OnScriptCompleted.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action OnScriptCompleted
        {
            // A non-public, parameterless void member; an empty delegate, OnScriptCompleted = ()
            // => { }, turns it into a no-op for this object only.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnScriptCompleted", 36)]
            set
            {
                // void return type and empty Type array identify the parameterless overload.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "OnScriptCompleted", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de OnScriptError.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Exception, bool> OnScriptErrorException
        {
            // The delegate receives the Exception passed to the non-public OnScriptError, and its
            // bool result is what the calling code inside MySqlScript gets back, so a test can
            // force either value.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnScriptError", 36)]
            set
            {
                // typeof(bool) and the single Exception parameter must both match the real method
                // for the registration to hit it.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "OnScriptError", typeof(bool), new Type[] {
                            typeof(System.Exception)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de get_Query.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> QueryGet
        {
            // Replaces the Query getter on this object; reading Query then returns the delegate's
            // string.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Query", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "get_Query", typeof(string), new Type[0]);
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de set_Query.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> QuerySetString
        {
            // Replaces the Query setter on this object; the assigned string goes to the delegate
            // and is not stored by the real setter unless the delegate passes it on.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Query", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "set_Query", typeof(void), new Type[] {
                            typeof(string)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de add_ScriptCompleted.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.EventHandler> ScriptCompletedAddEventHandler
        {
            // ScriptCompleted uses the plain System.EventHandler type, unlike Error and
            // StatementExecuted, so the delegate receives an EventHandler.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_ScriptCompleted", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "add_ScriptCompleted", typeof(void), new Type[] {
                            typeof(System.EventHandler)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de remove_ScriptCompleted.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.EventHandler> ScriptCompletedRemoveEventHandler
        {
            // Unsubscribing from ScriptCompleted on this object runs this delegate in place of the
            // real remove accessor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_ScriptCompleted", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "remove_ScriptCompleted", typeof(void), new Type[] {
                            typeof(System.EventHandler)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de add_StatementExecuted.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlStatementExecutedEventHandler> StatementExecutedAddMySqlStatementExecutedEventHandler
        {
            // Subscribing to StatementExecuted on this object runs the delegate; the handler is
            // not kept by the real event unless the delegate forwards it.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_StatementExecuted", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "add_StatementExecuted", typeof(void), new Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlStatementExecutedEventHandler)});
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de remove_StatementExecuted.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlStatementExecutedEventHandler> StatementExecutedRemoveMySqlStatementExecutedEventHandler
        {
            // Replaces the remove accessor of StatementExecuted for this object only.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_StatementExecuted", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScript), this.Instance, "remove_StatementExecuted", typeof(void), new Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlStatementExecutedEventHandler)});
            }
        }
        
        /// <summary>
        /// Melhorias para todas as instâncias do tipo <see cref="T:MySql.Data.MySqlClient.MySqlScript" />
        ///</summary>
        public static class AllInstances
        {
            /// <summary>
            /// Obtém ou define o comportamento de correção de BreakScriptIntoLines.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScript, global::System.Collections.Generic.List<int>> BreakScriptIntoLines
            {
                // Unlike the instance property of the same name, this delegate receives the
                // MySqlScript explicitly as its first argument and needs no wrapper object, so a
                // test can tell objects apart inside one delegate.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("BreakScriptIntoLines", 36)]
                set
                {
                    // The null target registers the delegate for the whole type, so it also covers
                    // MySqlScript objects created after the assignment.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "BreakScriptIntoLines", typeof(List<int>), new Type[0]);
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de get_Connection.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScript, global::MySql.Data.MySqlClient.MySqlConnection> ConnectionGet
            {
                // Example: AllInstances.ConnectionGet = s => conn makes reading Connection on
                // every MySqlScript return conn.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Connection", 20)]
                set
                {
                    // No Uncurrify is needed, because the delegate already takes the instance as
                    // its first parameter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "get_Connection", typeof(global::MySql.Data.MySqlClient.MySqlConnection), new Type[0]);
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de set_Connection.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, global::MySql.Data.MySqlClient.MySqlConnection> ConnectionSetMySqlConnection
            {
                // The delegate gets the object being assigned to and the new MySqlConnection.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Connection", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "set_Connection", typeof(void), new Type[] {
                                typeof(global::MySql.Data.MySqlClient.MySqlConnection)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de get_Delimiter.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScript, string> DelimiterGet
            {
                // Type-wide replacement of the Delimiter getter; the first argument says which
                // object is being read.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Delimiter", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "get_Delimiter", typeof(string), new Type[0]);
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de set_Delimiter.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, string> DelimiterSetString
            {
                // Type-wide replacement of the Delimiter setter; the delegate gets the object and
                // the assigned string.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Delimiter", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "set_Delimiter", typeof(void), new Type[] {
                                typeof(string)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de add_Error.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, global::MySql.Data.MySqlClient.MySqlScriptErrorEventHandler> ErrorAddMySqlScriptErrorEventHandler
            {
                // Subscribing to Error on any MySqlScript runs this delegate with the object and
                // the handler, so no real subscription happens anywhere.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_Error", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "add_Error", typeof(void), new Type[] {
                                typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventHandler)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de remove_Error.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, global::MySql.Data.MySqlClient.MySqlScriptErrorEventHandler> ErrorRemoveMySqlScriptErrorEventHandler
            {
                // Every -= on Error, on any object, runs this delegate instead of the real remove
                // accessor.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_Error", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "remove_Error", typeof(void), new Type[] {
                                typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventHandler)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de Execute.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScript, int> Execute
            {
                // Example: AllInstances.Execute = s => 0 makes every script.Execute() return 0
                // without running the real method.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Execute", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "Execute", typeof(int), new Type[0]);
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de FindLineNumber.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScript, int, System.Collections.Generic.List<int>, int> FindLineNumberInt32ListOfInt32
            {
                // Non-public, so registered through SetShimNonPublicInstance with the matching
                // flag value.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("FindLineNumber", 36)]
                set
                {
                    // Delegate arguments are the object, then the int, then the List<int>, in the
                    // order of the Type array.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "FindLineNumber", typeof(int), new Type[] {
                                typeof(int),
                                typeof(List<int>)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de OnScriptCompleted.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript> OnScriptCompleted
            {
                // Replacing this non-public void method for the whole type skips its real body on
                // every MySqlScript.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnScriptCompleted", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "OnScriptCompleted", typeof(void), new Type[0]);
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de OnScriptError.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScript, global::System.Exception, bool> OnScriptErrorException
            {
                // The delegate gets the object and the Exception and returns the bool the calling
                // code inside MySqlScript receives, for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnScriptError", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "OnScriptError", typeof(bool), new Type[] {
                                typeof(System.Exception)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de get_Query.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScript, string> QueryGet
            {
                // Type-wide replacement of the Query getter, e.g. s => "SELECT 1;" makes every
                // script report that query.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Query", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "get_Query", typeof(string), new Type[0]);
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de set_Query.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, string> QuerySetString
            {
                // Type-wide replacement of the Query setter; the assigned string is passed as the
                // second argument.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Query", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "set_Query", typeof(void), new Type[] {
                                typeof(string)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de add_ScriptCompleted.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, global::System.EventHandler> ScriptCompletedAddEventHandler
            {
                // Every subscription to ScriptCompleted, on any object, runs this delegate with
                // that object and the EventHandler.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_ScriptCompleted", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "add_ScriptCompleted", typeof(void), new Type[] {
                                typeof(System.EventHandler)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de remove_ScriptCompleted.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, global::System.EventHandler> ScriptCompletedRemoveEventHandler
            {
                // Every unsubscription from ScriptCompleted runs this delegate instead of the real
                // remove accessor.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_ScriptCompleted", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "remove_ScriptCompleted", typeof(void), new Type[] {
                                typeof(System.EventHandler)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de add_StatementExecuted.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, global::MySql.Data.MySqlClient.MySqlStatementExecutedEventHandler> StatementExecutedAddMySqlStatementExecutedEventHandler
            {
                // Subscribing to StatementExecuted on any MySqlScript goes to this delegate, so no
                // handler reaches the real event unless the delegate forwards it.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_StatementExecuted", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "add_StatementExecuted", typeof(void), new Type[] {
                                typeof(global::MySql.Data.MySqlClient.MySqlStatementExecutedEventHandler)});
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de remove_StatementExecuted.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScript, global::MySql.Data.MySqlClient.MySqlStatementExecutedEventHandler> StatementExecutedRemoveMySqlStatementExecutedEventHandler
            {
                // Type-wide replacement of the StatementExecuted remove accessor.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_StatementExecuted", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScript), null, "remove_StatementExecuted", typeof(void), new Type[] {
                                typeof(global::MySql.Data.MySqlClient.MySqlStatementExecutedEventHandler)});
                }
            }
        }
    }
}
