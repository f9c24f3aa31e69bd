/*
 * Lets a test replace parts of MySqlError through the Fakes shim runtime. Each setter-only
 * property takes a delegate and passes it to ShimRuntime, which keys the detour by target type,
 * member name (such as get_Code or .ctor), return type and parameter types. Properties on a
 * ShimMySqlError object pass this.Instance, so their detour covers only the wrapped object. The
 * static constructor property and the nested AllInstances class pass null instead, so their
 * detours cover every MySqlError. Behavior, set directly or through the two Behave methods,
 * decides what members left without a delegate do.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security;

namespace MySql.Data.MySqlClient.Fakes
{
    #pragma warning disable 1591

    /// <summary>Shim type for <see cref="T:MySql.Data.MySqlClient.MySqlError" />.</summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Correção de MySqlError")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::MySql.Data.MySqlClient.MySqlError))]
    public class ShimMySqlError : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.MySqlError>
    {
        /// <summary>Inicializa uma nova correção sem instância.</summary>
        public ShimMySqlError()
        {
        }
        
        /// <summary>Inicializa uma nova correção para a instância indicada.</summary>
        /// <param name="instance">Instância a corrigir.</param>
        public ShimMySqlError(global::MySql.Data.MySqlClient.MySqlError instance) : base(instance)
        {
        }
        
        /// <summary>Faz com que os métodos sem correção chamem a implementação original.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy makes unshimmed MySqlError members run their real code. The assignment
            // goes through the Behavior setter, so it replaces whatever behavior that setter
            // attached to the type before.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Faz com que os métodos sem correção gerem uma exceção de método não implementado.</summary>
        public static void BehaveAsNotImplemented()
        {
            // After this call, any MySqlError member reached without a delegate raises an
            // exception at the call instead of returning real data.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Define o comportamento padrão para os métodos de correção (retornar valores padrão ou deixar de implementar).</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The property is write-only, so the current behavior cannot be read back. Each
            // assignment hands a fresh behavior to AttachToType for the same type.
            set
            {
                // The behavior is attached to the MySqlError type as a whole, not to
                // this.Instance, so it is not limited to one wrapped object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlError), value);
            }
        }
        
        /// <summary>Fake for getter of property.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32> CodeGet
        {
            // The attribute names get_Code as the member being replaced. The value 20 goes with
            // every public-instance registration in this file.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Code", 20)]
            set
            {
                // Uncurrify turns the parameterless Func<int> into a Func<MySqlError, int> that
                // ignores its instance argument. Passing this.Instance confines the detour to the
                // wrapped object, and the empty Type array selects the getter with no parameters.
                // Example: shim.CodeGet = () => 42 makes that one object report Code 42.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlError, global::System.Int32>(value), typeof(global::MySql.Data.MySqlClient.MySqlError), this.Instance, "get_Code", typeof(global::System.Int32), new global::System.Type[] { });
            }
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlError, global::System.String, global::System.Int32, global::System.String> ConstructorStringInt32String
        {
            // This property is static, unlike the getters, because a constructor detour cannot be
            // tied to an object that does not exist yet.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The delegate receives the object under construction first, then the string, int
                // and string arguments. The null instance makes every construction with exactly
                // these three parameter types take the detour, and typeof(void) marks the
                // constructor's return. Constructors with other parameter lists are not matched by
                // this key.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlError), null, ".ctor", typeof(void), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.Int32),         typeof(global::System.String)});
            }
        }
        
        /// <summary>Fake for getter of property.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String> LevelGet
        {
            // Same pattern as CodeGet, but for get_Level, whose delegate returns a string instead
            // of an int.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Level", 20)]
            set
            {
                // The key is the name get_Level, return type string and no parameters, so only
                // this getter of the wrapped object is detoured. Code and Message keep their own
                // settings.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlError, global::System.String>(value), typeof(global::MySql.Data.MySqlClient.MySqlError), this.Instance, "get_Level", typeof(global::System.String), new global::System.Type[] { });
            }
        }
        
        /// <summary>Fake for getter of property.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String> MessageGet
        {
            // Same instance-level pattern for get_Message, also returning a string.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Message", 20)]
            set
            {
                // Example: shim.MessageGet = () => "x" makes only the wrapped error's Message
                // return "x". Other MySqlError objects are not matched through this.Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlError, global::System.String>(value), typeof(global::MySql.Data.MySqlClient.MySqlError), this.Instance, "get_Message", typeof(global::System.String), new global::System.Type[] { });
            }
        }
        
        /// <summary>Shim type for all instances of type <see cref="T:MySql.Data.MySqlClient.MySqlError" />.</summary>
        public static class AllInstances
        {
            /// <summary>Fake for getter of property in all instances of <see cref="T:MySql.Data.MySqlClient.MySqlError" />.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlError, global::System.Int32> CodeGet
            {
                // AllInstances setters are static and take the MySqlError as the delegate's first
                // parameter. One delegate can therefore answer differently per object it is called
                // on.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Code", 20)]
                set
                {
                    // No Uncurrify is needed because the delegate already has the instance
                    // parameter, and null as the instance makes the detour cover every MySqlError.
                    // Example: AllInstances.CodeGet = e => 7 makes each error report Code 7.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlError), null, "get_Code", typeof(global::System.Int32), new global::System.Type[] { });
                }
            }
            
            /// <summary>Fake for getter of property in all instances of <see cref="T:MySql.Data.MySqlClient.MySqlError" />.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlError, global::System.String> LevelGet
            {
                // Same all-instances pattern for get_Level, with the error passed in and a string
                // returned.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Level", 20)]
                set
                {
                    // The key matches the instance-level LevelGet registration except that the
                    // instance is null rather than a wrapped object.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlError), null, "get_Level", typeof(global::System.String), new global::System.Type[] { });
                }
            }
            
            /// <summary>Fake for getter of property in all instances of <see cref="T:MySql.Data.MySqlClient.MySqlError" />.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlError, global::System.String> MessageGet
            {
                // Same all-instances pattern for get_Message.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Message", 20)]
                set
                {
                    // A delegate such as e => e.GetHashCode().ToString() gets the actual error
                    // object, so it can tell errors apart while covering all of them.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlError), null, "get_Message", typeof(global::System.String), new global::System.Type[] { });
                }
            }
        }
    }
}
