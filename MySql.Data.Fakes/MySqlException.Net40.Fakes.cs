/*
 * Lets tests replace the seven constructors and the IsFatal and Number getters of MySqlException,
 * and link its ISerializable members through Bind. As in the other shim classes, each setter
 * passes a delegate to ShimRuntime keyed by type, member name, return type and parameter types.
 * Instance properties use this.Instance, while the static constructor properties and AllInstances
 * pass null to cover every object. All constructor shims and IsFatal go through the non-public
 * registration calls, whereas Number is registered as public. Behavior and the two Behave methods
 * set what unshimmed members do.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.Serialization;
using System.Security;

namespace MySql.Data.MySqlClient.Fakes
{
    #pragma warning disable 1591

    /// <summary>Shim type for <see cref="T:MySql.Data.MySqlClient.MySqlException" />.</summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Correção de MySqlException")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::MySql.Data.MySqlClient.MySqlException))]
    public class ShimMySqlException : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.MySqlException>
    {
        /// <summary>Inicializa uma nova correção sem instância.</summary>
        public ShimMySqlException()
        {
        }
        
        /// <summary>Inicializa uma nova correção para a instância indicada.</summary>
        /// <param name="instance">Instância a corrigir.</param>
        public ShimMySqlException(global::MySql.Data.MySqlClient.MySqlException instance) : base(instance)
        {
        }
        
        /// <summary>Faz com que os métodos sem correção chamem a implementação original.</summary>
        public static void BehaveAsCurrent()
        {
            // Routes unshimmed MySqlException members back to their real code through the Behavior
            // setter.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Faz com que os métodos sem correção gerem uma exceção de método não implementado.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Makes unshimmed MySqlException members raise an exception at the call instead of
            // running their real code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Define o comportamento padrão para os métodos de correção (retornar valores padrão ou deixar de implementar).</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The property is write-only: each assignment is forwarded to AttachToType and cannot
            // be read back here.
            set
            {
                // The behavior is attached to the MySqlException type, not to this.Instance, so it
                // is not limited to the wrapped object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlException), value);
            }
        }
        
        /// <summary>Liga os membros de interface da instância de destino a esta correção.</summary>
        /// <param name="target">Instância de destino.</param>
        /// <returns>Esta instância de <see cref="ShimMySqlException" />.</returns>
        /// <exception cref="System.ArgumentNullException">target == null</exception>
        public global::MySql.Data.MySqlClient.Fakes.ShimMySqlException Bind(global::System.Runtime.Serialization.ISerializable target)
        {
            #pragma warning disable 1720, 219
            // Casting to object forces a plain reference comparison, so a null target is rejected
            // before anything reaches the runtime.
            if (((global::System.Object)(target)) == null)
            {
                // The exception carries the parameter name "target", matching Bind's argument.
                throw new global::System.ArgumentNullException("target");
            }
            #pragma warning restore 1720, 219
            // The runtime receives this shim and target, with ISerializable as the type argument
            // that selects whose interface members are linked for the shimmed MySqlException.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlException, global::MySql.Data.MySqlClient.Fakes.ShimMySqlException, global::System.Runtime.Serialization.ISerializable>(this, target);
            // Returning this allows chaining, as in new ShimMySqlException(ex).Bind(target)
            // followed by further property assignments on the same shim.
            return this;
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlException> Constructor
        {
            // Every constructor shim in this class carries 36 and uses SetShimNonPublicInstance,
            // while the public Number getter carries 20 and uses SetShimPublicInstance.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The empty Type array selects the parameterless constructor. The delegate gets
                // only the object being built.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlException), null, ".ctor", typeof(void), new global::System.Type[] { });
            }
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlException, global::System.Runtime.Serialization.SerializationInfo, global::System.Runtime.Serialization.StreamingContext> ConstructorSerializationInfoStreamingContext
        {
            // Same constructor pattern, for the overload taking SerializationInfo and
            // StreamingContext.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The two Type entries pick the serialization-style constructor. The delegate's
                // parameters after the instance must appear in the same order as these entries.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlException), null, ".ctor", typeof(void), new global::System.Type[] {        typeof(global::System.Runtime.Serialization.SerializationInfo),         typeof(global::System.Runtime.Serialization.StreamingContext)});
            }
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlException, global::System.String> ConstructorString
        {
            // Same constructor pattern, for the overload taking one string.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The single-entry Type array keeps this detour off the string-plus-Exception and
                // string-plus-int overloads, which share the first parameter type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlException), null, ".ctor", typeof(void), new global::System.Type[] {        typeof(global::System.String)});
            }
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlException, global::System.String, global::System.Boolean, global::System.Exception> ConstructorStringBooleanException
        {
            // Same constructor pattern, for the string, bool and Exception overload.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // Example: ConstructorStringBooleanException = (e, s, b, x) => { } makes every
                // construction through this overload skip its real body. The other six overloads
                // are unaffected.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlException), null, ".ctor", typeof(void), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.Boolean),         typeof(global::System.Exception)});
            }
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlException, global::System.String, global::System.Exception> ConstructorStringException
        {
            // Same constructor pattern, for the string and Exception overload.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // Only the exact pair string, Exception matches, so the three-parameter overloads
                // ending in Exception keep their own settings.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlException), null, ".ctor", typeof(void), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.Exception)});
            }
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlException, global::System.String, global::System.Int32> ConstructorStringInt32
        {
            // Same constructor pattern, for the string and int overload.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The Type entries string and int must match the delegate's second and third type
                // arguments for the runtime to find this constructor.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlException), null, ".ctor", typeof(void), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.Int32)});
            }
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlException, global::System.String, global::System.Int32, global::System.Exception> ConstructorStringInt32Exception
        {
            // Same constructor pattern, for the three-parameter overload of string, int and
            // Exception.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // A delegate here receives all three arguments after the new object and replaces
                // that constructor body for every MySqlException built this way.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlException), null, ".ctor", typeof(void), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.Int32),         typeof(global::System.Exception)});
            }
        }
        
        /// <summary>Fake for getter of property.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Boolean> IsFatalGet
        {
            // IsFatal's getter is registered as non-public with 36, so it can be detoured even
            // though it is not part of the public surface that Number uses.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_IsFatal", 36)]
            set
            {
                // Uncurrify wraps the parameterless Func<bool> into the instance-taking form.
                // this.Instance confines the detour to the wrapped exception, so shim.IsFatalGet =
                // () => true affects that object only.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlException, global::System.Boolean>(value), typeof(global::MySql.Data.MySqlClient.MySqlException), this.Instance, "get_IsFatal", typeof(global::System.Boolean), new global::System.Type[] { });
            }
        }
        
        /// <summary>Fake for getter of property.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32> NumberGet
        {
            // Number is the only public getter in this class, hence 20 and SetShimPublicInstance.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Number", 20)]
            set
            {
                // Example: shim.NumberGet = () => 1 makes the wrapped exception report Number 1,
                // while other MySqlException objects are not matched through this.Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlException, global::System.Int32>(value), typeof(global::MySql.Data.MySqlClient.MySqlException), this.Instance, "get_Number", typeof(global::System.Int32), new global::System.Type[] { });
            }
        }
        
        /// <summary>Shim type for all instances of type <see cref="T:MySql.Data.MySqlClient.MySqlException" />.</summary>
        public static class AllInstances
        {
            /// <summary>Fake for getter of property in all instances of <see cref="T:MySql.Data.MySqlClient.MySqlException" />.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlException, global::System.Boolean> IsFatalGet
            {
                // The all-instances IsFatal shim uses the same non-public key as the instance
                // version, with the exception passed in explicitly.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_IsFatal", 36)]
                set
                {
                    // A null instance makes every MySqlException's IsFatal run this delegate,
                    // which already takes the exception and so needs no Uncurrify.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlException), null, "get_IsFatal", typeof(global::System.Boolean), new global::System.Type[] { });
                }
            }
            
            /// <summary>Fake for getter of property in all instances of <see cref="T:MySql.Data.MySqlClient.MySqlException" />.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlException, global::System.Int32> NumberGet
            {
                // The all-instances Number shim keeps the public registration, matching the
                // instance-level NumberGet.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Number", 20)]
                set
                {
                    // Example: AllInstances.NumberGet = e => e.Message.Length makes each exception
                    // report a Number derived from its own message.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlException), null, "get_Number", typeof(global::System.Int32), new global::System.Type[] { });
                }
            }
        }
    }
}
