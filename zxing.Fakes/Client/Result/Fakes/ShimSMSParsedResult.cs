/*
 * Lets tests swap in their own code for the members of SMSParsedResult by registering delegates
 * with the Fakes shim runtime. Each write-only property passes its delegate to ShimRuntime along
 * with the target type, a member name, a return type and the parameter types. Together these pick
 * out the one member to replace. Per-object properties bind the delegate to the wrapped Instance,
 * so only that object is affected. The static constructor properties and the nested AllInstances
 * class register with a null instance, so they reach every SMSParsedResult. The static Behavior
 * setter and its two helpers set a type-wide behavior, and as with any Fakes shim, registrations
 * take effect only inside an open ShimsContext.
 */
using System;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing.Client.Result;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Shim type for <see cref="ZXing.Client.Result.SMSParsedResult" />
    /// </summary>
    [global::System.Diagnostics.DebuggerDisplay("Shim de SMSParsedResult")]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.SMSParsedResult))]
    public class ShimSMSParsedResult : ShimBase<SMSParsedResult>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimSMSParsedResult"/> class.
        /// </summary>
        public ShimSMSParsedResult()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ShimSMSParsedResult"/> class.
        /// </summary>
        /// <param name="instance">The instance of the shimmed ctor.</param>
        public ShimSMSParsedResult(global::ZXing.Client.Result.SMSParsedResult instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Instructs the shims of this type to behave as "current".
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy goes through the static Behavior setter, so it is attached to the
            // SMSParsedResult type as a whole rather than to this wrapper's Instance.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Instructs the shims of this type to behave as "not implemented".
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Same route as BehaveAsCurrent, but it attaches NotImplemented; the choice is made
            // per type, so shims of the parsers in this namespace are not touched.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the behavior of the shims (only the shims for this type).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The property has no getter, so a test cannot read back the behavior it attached. The
            // typeof argument is what scopes the call to SMSParsedResult alone.
            set { global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.SMSParsedResult), value); }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.get_Body().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> BodyGet
        {
            // "get_Body" is the runtime name of the Body property's getter. Throughout this class,
            // the 20 on the attribute goes with a SetShimPublicInstance call and the 36 goes with
            // SetShimNonPublicInstance, so a new property must keep that pairing.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Body", 20)]
            set
            {
                // Uncurrify turns the receiver-less Func<string> into a Func<SMSParsedResult,
                // string>, so the runtime can pass the target object in. Passing Instance limits
                // the replacement to that one wrapped object. The empty Type array records that
                // get_Body has no parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "get_Body", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.set_Body(System.String value).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> BodySetString
        {
            // The Action<string> receives the value being assigned; the object it is assigned to
            // is added by Uncurrify when the delegate is registered.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Body", 36)]
            set
            {
                // This registers through the non-public path, with typeof(void) as the return type
                // and System.String as the only parameter. The name plus these types identify the
                // accessor, so they must match its real signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "set_Body", typeof(void), typeof(System.String));
            }
        }

        /// <summary>
        /// Sets the shim body for constructor SMSParsedResult.SMSParsedResult(System.String[], System.String[], System.String, System.String).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.SMSParsedResult, string[], string[], string, string> ConstructorStringArrayStringArrayStringString
        {
            // Both constructor shims register under ".ctor"; only the parameter type lists passed
            // at registration tell the two overloads apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The property is static and the instance is null, because no object exists yet
                // when the constructor runs. The delegate's first argument is the SMSParsedResult
                // being built, followed by the four constructor arguments. Uncurrify is not needed
                // because the receiver is already the first parameter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, ".ctor", typeof(void), typeof(System.String[]), typeof(System.String[]), typeof(System.String), typeof(System.String));
            }
        }

        /// <summary>
        /// Sets the shim body for constructor SMSParsedResult.SMSParsedResult(System.String, System.String, System.String, System.String).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.SMSParsedResult, string, string, string, string> ConstructorStringStringStringString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Example: new SMSParsedResult("a", "b", "c", "d") matches this registration,
                // which expects four String parameters. A call with new[]{"a"}, new[]{"x"}, "s",
                // "b" matches the String[], String[], String, String registration above. A test
                // that sets only one of the two properties leaves the other overload unshimmed.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, ".ctor", typeof(void), typeof(System.String), typeof(System.String), typeof(System.String), typeof(System.String));
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.get_Numbers().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string[]> NumbersGet
        {
            // The getter for Numbers returns an array, so this property takes a Func<string[]>
            // rather than a Func<string>.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Numbers", 20)]
            set
            {
                // Same Uncurrify-plus-Instance scheme as BodyGet, with typeof(string[]) as the
                // return type so the registration lines up with the delegate's result.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string[]>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "get_Numbers", typeof(string[]), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.set_Numbers(System.String[] value).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string[]> NumbersSetStringArray
        {
            // Paired with 36, and so with the non-public registration below, as are all the setter
            // shims in this class.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Numbers", 36)]
            set
            {
                // The parameter type is System.String[]. The delegate is handed whatever the
                // caller passed to set_Numbers, and nothing here checks it for null.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string[]>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "set_Numbers", typeof(void), typeof(System.String[]));
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.get_SMSURI().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> SMSURIGet
        {
            // "get_SMSURI" is the accessor of the SMSURI property. It is a separate registration
            // from "getSMSURI" further down, so each name needs its own delegate.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_SMSURI", 20)]
            set
            {
                // Same per-object pattern as BodyGet: Uncurrify adds the receiver, Instance scopes
                // the shim, and the empty Type array means no parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "get_SMSURI", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.set_SMSURI(System.String value).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> SMSURISetString
        {
            // Public getter paired with a non-public setter here too, matching the 36 on the
            // attribute.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_SMSURI", 36)]
            set
            {
                // Takes one String parameter and returns void; a delegate set here stands in for
                // assignments to SMSURI on the wrapped object only.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "set_SMSURI", typeof(void), typeof(System.String));
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.get_Subject().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> SubjectGet
        {
            // The Subject getter follows the same shape as Body: a string result and no
            // parameters.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Subject", 20)]
            set
            {
                // Instance scopes the replacement to the wrapped object; other SMSParsedResult
                // objects are only reached through AllInstances.SubjectGet.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "get_Subject", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.set_Subject(System.String value).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> SubjectSetString
        {
            // Attribute 36 again, pairing with SetShimNonPublicInstance on the call below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Subject", 36)]
            set
            {
                // The delegate gets the assigned string; the wrapped object is supplied as its
                // first argument once Uncurrify has adapted it.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "set_Subject", typeof(void), typeof(System.String));
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.get_Vias().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string[]> ViasGet
        {
            // Vias, like Numbers, is array-typed, so the delegate must return string[].
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Vias", 20)]
            set
            {
                // The declared return type typeof(string[]) must agree with the Func<string[]>
                // accepted above, or the signature would not name get_Vias.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string[]>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "get_Vias", typeof(string[]), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.set_Vias(System.String[] value).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string[]> ViasSetStringArray
        {
            // The same 36 plus non-public pairing used by every set_ accessor shim in this class.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Vias", 36)]
            set
            {
                // The single parameter is System.String[]; only the wrapped Instance is affected.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string[]>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "set_Vias", typeof(void), typeof(System.String[]));
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSParsedResult.getSMSURI().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> getSMSURI
        {
            // getSMSURI is a plain method name, not a property accessor. Unlike get_SMSURI, which
            // is registered as public, it is registered through the non-public path, matching the
            // 36.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getSMSURI", 36)]
            set
            {
                // The empty Type array and typeof(string) describe a method that takes no
                // parameters and returns a string; Uncurrify adds the receiver as before.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSParsedResult, string>(), typeof(global::ZXing.Client.Result.SMSParsedResult), Instance, "getSMSURI", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// ShimSMSParsedResult All Instances.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the shim body for method SMSParsedResult.get_Body() for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.SMSParsedResult, string> BodyGet
            {
                // Members of AllInstances are static and take the SMSParsedResult as an explicit
                // first parameter. One delegate can therefore serve every object and still tell
                // the objects apart.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Body", 20)]
                set
                {
                    // The delegate already accepts the receiver, so it is passed through without
                    // Uncurrify. The null instance argument means no single object is targeted.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "get_Body", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.set_Body(System.String value) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.SMSParsedResult, string> BodySetString
            {
                // The 36 pairs with the non-public call, as in the per-object BodySetString.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Body", 36)]
                set
                {
                    // The Action receives both the target object and the assigned string. A test
                    // can record per-object values by using the first argument as a key.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "set_Body", typeof(void), typeof(System.String));
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.get_Numbers() for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.SMSParsedResult, string[]> NumbersGet
            {
                // Shims get_Numbers for every instance; a per-object NumbersGet on a wrapper
                // targets one object where this one targets the whole type.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Numbers", 20)]
                set
                {
                    // Null instance and the string[] return type; like the other getters here, the
                    // empty Type array means no parameters.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "get_Numbers", typeof(string[]), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.set_Numbers(System.String[] value) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.SMSParsedResult, string[]> NumbersSetStringArray
            {
                // The non-public registration covers the Numbers setter across all objects.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Numbers", 36)]
                set
                {
                    // The parameter list holds only System.String[]; the receiver is the
                    // delegate's first argument, not part of the Type list.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "set_Numbers", typeof(void), typeof(System.String[]));
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.get_SMSURI() for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.SMSParsedResult, string> SMSURIGet
            {
                // The type-wide shim for the SMSURI property getter. Calls through the separately
                // named getSMSURI method need AllInstances.getSMSURI.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_SMSURI", 20)]
                set
                {
                    // Public registration with a null instance, return type string and no
                    // parameters.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "get_SMSURI", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.set_SMSURI(System.String value) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.SMSParsedResult, string> SMSURISetString
            {
                // The attribute value 36 matches the non-public path taken below.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_SMSURI", 36)]
                set
                {
                    // Registered as void with one String parameter, for every SMSParsedResult.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "set_SMSURI", typeof(void), typeof(System.String));
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.get_Subject() for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.SMSParsedResult, string> SubjectGet
            {
                // The type-wide counterpart of SubjectGet; the delegate decides the result from
                // the object it is given.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Subject", 20)]
                set
                {
                    // Null instance means no object is singled out, and the empty Type array means
                    // the getter takes no parameters.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "get_Subject", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.set_Subject(System.String value) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.SMSParsedResult, string> SubjectSetString
            {
                // The Subject setter across all instances, through the non-public route.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Subject", 36)]
                set
                {
                    // The signature given is void with one String parameter, the same one the
                    // per-object SubjectSetString uses.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "set_Subject", typeof(void), typeof(System.String));
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.get_Vias() for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.SMSParsedResult, string[]> ViasGet
            {
                // The array-returning Vias getter shimmed for the whole type.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Vias", 20)]
                set
                {
                    // typeof(string[]) as the return type and no parameter types; the receiver
                    // arrives as the delegate's first argument.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "get_Vias", typeof(string[]), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.set_Vias(System.String[] value) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.SMSParsedResult, string[]> ViasSetStringArray
            {
                // The 36 here matches the non-public call below, as for every setter.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Vias", 36)]
                set
                {
                    // The single parameter type is System.String[], with a null instance so every
                    // SMSParsedResult is covered.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "set_Vias", typeof(void), typeof(System.String[]));
                }
            }

            /// <summary>
            /// Sets the shim body for method SMSParsedResult.getSMSURI() for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.SMSParsedResult, string> getSMSURI
            {
                // The type-wide replacement for the getSMSURI method, kept separate from
                // SMSURIGet, which targets the get_SMSURI accessor.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getSMSURI", 36)]
                set
                {
                    // Non-public, string-returning and parameterless. The delegate is passed as is
                    // because its first parameter already carries the receiving object.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.SMSParsedResult), null, "getSMSURI", typeof(string), new global::System.Type[0]);
                }
            }
        }
    }
}
