using System;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing.Client.Result;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Shim type for <see cref="ZXing.Client.Result.TelParsedResult" />
    /// </summary>
    [global::System.Diagnostics.DebuggerDisplay("Shim de TelParsedResult")]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.TelParsedResult))]
    public class ShimTelParsedResult : ShimBase<TelParsedResult>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimTelParsedResult"/> class.
        /// </summary>
        public ShimTelParsedResult()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ShimTelParsedResult"/> class.
        /// </summary>
        /// <param name="instance">The instance of the shimmed ctor.</param>
        public ShimTelParsedResult(global::ZXing.Client.Result.TelParsedResult instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Instructs the shims of this type to behave as "current".
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy makes every TelParsedResult member that has no shim run its real
            // implementation.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Instructs the shims of this type to behave as "not implemented".
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, calling a TelParsedResult member that has no shim throws.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the behavior of the shims (only the shims for this type).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The behavior is bound to TelParsedResult only, so it has to be set here separately
            // from the SMS result shim.
            set { global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.TelParsedResult), value); }
        }

        /// <summary>
        /// Sets the shim body for constructor TelParsedResult.TelParsedResult(System.String, System.String, System.String).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.TelParsedResult, string, string, string> ConstructorStringStringString
        {
            // This property is static because it must catch construction before any shim can wrap
            // the new object. The delegate receives that object first, then the three strings.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Three string parameter types identify the constructor. The real body is
                // replaced, so the Number, TelURI and Title values stay unset unless the delegate
                // assigns them.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.TelParsedResult), null, ".ctor", typeof(void), typeof(System.String), typeof(System.String), typeof(System.String));
            }
        }

        /// <summary>
        /// Sets the shim body for method TelParsedResult.get_Number().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> NumberGet
        {
            // The 20 marks a public instance getter, Instance (4) plus Public (16), matching the
            // public registration below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Number", 20)]
            set
            {
                // Uncurrify drops the instance argument the runtime passes in, and registering
                // against Instance keeps every other TelParsedResult unchanged.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.TelParsedResult, string>(), typeof(global::ZXing.Client.Result.TelParsedResult), Instance, "get_Number", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim body for method TelParsedResult.set_Number(System.String value).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> NumberSetString
        {
            // The 36 marks a non-public instance method, Instance (4) plus NonPublic (32). The
            // Number setter is not public, so it cannot share the getter's flags.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Number", 36)]
            set
            {
                // The void result and the single string parameter must match set_Number exactly
                // for the detour to attach.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.TelParsedResult, string>(), typeof(global::ZXing.Client.Result.TelParsedResult), Instance, "set_Number", typeof(void), typeof(System.String));
            }
        }

        /// <summary>
        /// Sets the shim body for method TelParsedResult.get_TelURI().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> TelURIGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_TelURI", 20)]
            set
            {
                // This targets get_TelURI by name with no parameters. Number and Title are
                // untouched unless they are shimmed separately.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.TelParsedResult, string>(), typeof(global::ZXing.Client.Result.TelParsedResult), Instance, "get_TelURI", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim body for method TelParsedResult.set_TelURI(System.String value).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> TelURISetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_TelURI", 36)]
            set
            {
                // The TelURI setter is non-public, so it goes through the non-public call, like
                // the other setters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.TelParsedResult, string>(), typeof(global::ZXing.Client.Result.TelParsedResult), Instance, "set_TelURI", typeof(void), typeof(System.String));
            }
        }

        /// <summary>
        /// Sets the shim body for method TelParsedResult.get_Title().
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> TitleGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Title", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.TelParsedResult, string>(), typeof(global::ZXing.Client.Result.TelParsedResult), Instance, "get_Title", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim body for method TelParsedResult.set_Title(System.String value).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> TitleSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Title", 36)]
            set
            {
                // The registration is bound to Instance, so setting Title on other TelParsedResult
                // objects still runs the real setter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.TelParsedResult, string>(), typeof(global::ZXing.Client.Result.TelParsedResult), Instance, "set_Title", typeof(void), typeof(System.String));
            }
        }

        /// <summary>
        /// ShimTelParsedResult All Instances.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the shim body for method TelParsedResult.get_Number() for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.TelParsedResult, string> NumberGet
            {
                // In this delegate the TelParsedResult comes first, so one shim can return a
                // different number for each object.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Number", 20)]
                set
                {
                    // The null instance makes the detour cover every TelParsedResult, including
                    // ones built by the code under test.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.TelParsedResult), null, "get_Number", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim body for method TelParsedResult.set_Number(System.String value) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.TelParsedResult, string> NumberSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Number", 36)]
                set
                {
                    // Even for all instances the non-public registration is needed, because
                    // set_Number is not public.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.TelParsedResult), null, "set_Number", typeof(void), typeof(System.String));
                }
            }

            /// <summary>
            /// Sets the shim body for method TelParsedResult.get_TelURI() for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.TelParsedResult, string> TelURIGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_TelURI", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.TelParsedResult), null, "get_TelURI", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim body for method TelParsedResult.set_TelURI(System.String value) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.TelParsedResult, string> TelURISetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_TelURI", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.TelParsedResult), null, "set_TelURI", typeof(void), typeof(System.String));
                }
            }

            /// <summary>
            /// Sets the shim body for method TelParsedResult.get_Title() for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.TelParsedResult, string> TitleGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Title", 20)]
                set
                {
                    // This covers get_Title on every instance, and the delegate receives each
                    // object as its first argument.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.TelParsedResult), null, "get_Title", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim body for method TelParsedResult.set_Title(System.String value) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.TelParsedResult, string> TitleSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Title", 36)]
                set
                {
                    // The Title setter is non-public, which is why the flags are 36 and the
                    // non-public call is used.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.TelParsedResult), null, "set_Title", typeof(void), typeof(System.String));
                }
            }
        }
    }
}
