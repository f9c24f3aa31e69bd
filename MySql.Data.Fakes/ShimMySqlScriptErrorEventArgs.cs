/*
 * Lets tests in a shims context replace MySqlScriptErrorEventArgs members with delegates: the
 * constructor taking an Exception, the Exception getter, and the Ignore getter and setter.
 * Properties on a wrapper bind their delegate to that wrapper's Instance through Uncurrify, while
 * the constructor property and the AllInstances properties bind a delegate that receives the args
 * object to every instance of the type. The static Behavior members choose what happens when a
 * member without a delegate is called.
 */
namespace MySql.Data.MySqlClient.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Sdk;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System;
    
    
    /// <summary>
    ///Shim type for <see cref="T:MySql.Data.MySqlClient.MySqlScriptErrorEventArgs" />
    ///</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Correção de MySqlScriptErrorEventArgs")]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs))]
    public class ShimMySqlScriptErrorEventArgs : ShimBase<global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs>
    {
        /// <summary>
        /// Construtor default, usado na criação de uma instância compartilhada.
        ///</summary>
        public ShimMySqlScriptErrorEventArgs()
        {
        }
        
        /// <summary>
        /// Construtor de criação de instância parametrizada.
        ///</summary>
        public ShimMySqlScriptErrorEventArgs(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Members of MySqlScriptErrorEventArgs without a delegate follow ShimBehaviors.Current as
        /// it stands at the time of each call.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Calls to members without a delegate throw instead of running the real code, showing
        /// which members a test reaches unshimmed.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Static and write-only: the behavior attaches to the MySqlScriptErrorEventArgs type, not
        /// to one wrapper.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs), value);
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de .ctor.
        ///</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs, global::System.Exception> ConstructorException
        {
            // Static because the object does not exist before construction; the delegate receives
            // the new args object and the Exception passed to new.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The real constructor body is skipped, so the args object keeps default field
                // values unless the delegate sets them; the null target makes this apply to every
                // construction.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs), null, ".ctor", typeof(void), new Type[] {
                            typeof(System.Exception)});
            }
        }

        /// <summary>
        /// Obtém ou define o comportamento de correção de get_Exception.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Exception> ExceptionGet
        {
            // Replaces the Exception getter on this object only; reading Exception then returns
            // whatever the delegate returns, regardless of what was passed to the constructor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Exception", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs), this.Instance, "get_Exception", typeof(System.Exception), new Type[0]);
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de get_Ignore.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> IgnoreGet
        {
            // Example: IgnoreGet = () => true makes reading Ignore on this object return true,
            // whatever was assigned through the setter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Ignore", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs), this.Instance, "get_Ignore", typeof(bool), new Type[0]);
            }
        }
        
        /// <summary>
        /// Obtém ou define o comportamento de correção de set_Ignore.
        ///</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> IgnoreSetBoolean
        {
            // The assigned bool goes to the delegate and is not stored by the real setter unless
            // the delegate passes it on, so the real getter does not see it.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Ignore", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs), this.Instance, "set_Ignore", typeof(void), new Type[] {
                            typeof(bool)});
            }
        }
        
        /// <summary>
        /// Melhorias para todas as instâncias do tipo <see cref="T:MySql.Data.MySqlClient.MySqlScriptErrorEventArgs" />
        ///</summary>
        public static class AllInstances
        {
            /// <summary>
            /// Obtém ou define o comportamento de correção de get_Exception.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs, global::System.Exception> ExceptionGet
            {
                // Type-wide: the delegate gets the args object being read and returns its
                // Exception, for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Exception", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs), null, "get_Exception", typeof(System.Exception), new Type[0]);
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de get_Ignore.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs, bool> IgnoreGet
            {
                // Type-wide replacement of the Ignore getter; the first argument tells which args
                // object is being read.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Ignore", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs), null, "get_Ignore", typeof(bool), new Type[0]);
                }
            }
            
            /// <summary>
            /// Obtém ou define o comportamento de correção de set_Ignore.
            ///</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs, bool> IgnoreSetBoolean
            {
                // Every assignment to Ignore, on any instance, runs this delegate with the object
                // and the new bool value.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Ignore", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScriptErrorEventArgs), null, "set_Ignore", typeof(void), new Type[] {
                                typeof(bool)});
                }
            }
        }
    }
}
