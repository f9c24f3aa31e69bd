using System;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing.Client.Result;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Shim type for <see cref="ZXing.Client.Result.SMTPResultParser" />
    /// </summary>
    [global::System.Diagnostics.DebuggerDisplay("Shim de SMTPResultParser")]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.SMTPResultParser))]
    public class ShimSMTPResultParser : ShimBase<SMTPResultParser>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimSMTPResultParser"/> class.
        /// </summary>
        public ShimSMTPResultParser()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ShimSMTPResultParser"/> class.
        /// </summary>
        /// <param name="instance">The instance of the shimmed ctor.</param>
        public ShimSMTPResultParser(global::ZXing.Client.Result.SMTPResultParser instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Instructs the shims of this type to behave as "current".
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // With CurrentProxy, members of SMTPResultParser that have no shim run their real
            // code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Instructs the shims of this type to behave as "not implemented".
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // NotImplemented makes any unshimmed SMTPResultParser member throw, so unexpected
            // calls surface in the test.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the behavior of the shims (only the shims for this type).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Only SMTPResultParser is affected. Setting a behavior here does not change how the
            // other shim types act.
            set { global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.SMTPResultParser), value); }
        }

        /// <summary>
        /// Sets the shim body for constructor SMTPResultParser.SMTPResultParser().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.SMTPResultParser> Constructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The null instance applies the detour to every parser created with the
                // parameterless constructor. Its real body is skipped, leaving the new object's
                // fields at their defaults unless the delegate sets them.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMTPResultParser), null, ".ctor", typeof(void));
            }
        }

        /// <summary>
        /// Sets the shim body for method SMTPResultParser.parse(ZXing.Result result).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Result, global::ZXing.Client.Result.ParsedResult> parseResult
        {
            // The 20 is Instance (4) plus Public (16), matching the public registration call below
            // for the public parse method.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
            set
            {
                // The single ZXing.Result parameter type selects parse. The delegate's return
                // value replaces the parser's result for this wrapped object only.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMTPResultParser, global::ZXing.Result, global::ZXing.Client.Result.ParsedResult>(), typeof(global::ZXing.Client.Result.SMTPResultParser), Instance, "parse", typeof(global::ZXing.Client.Result.ParsedResult), typeof(global::ZXing.Result));
            }
        }

        /// <summary>
        /// ShimSMTPResultParser All Instances.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the shim body for method SMTPResultParser.parse(ZXing.Result result) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.SMTPResultParser, global::ZXing.Result, global::ZXing.Client.Result.ParsedResult> parseResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
                set
                {
                    // The all-instances form receives the parser itself as its first argument, so
                    // a single delegate can tell parsers apart when several exist.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMTPResultParser), null, "parse", typeof(global::ZXing.Client.Result.ParsedResult), typeof(global::ZXing.Result));
                }
            }
        }
    }
}
