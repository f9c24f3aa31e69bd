using System;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing.Client.Result;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Shim type for <see cref="ZXing.Client.Result.SMSTOMMSTOResultParser" />
    /// </summary>
    [global::System.Diagnostics.DebuggerDisplay("Shim de SMSTOMMSTOResultParser")]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.SMSTOMMSTOResultParser))]
    public class ShimSMSTOMMSTOResultParser : ShimBase<SMSTOMMSTOResultParser>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimSMSTOMMSTOResultParser"/> class.
        /// </summary>
        public ShimSMSTOMMSTOResultParser()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ShimSMSTOMMSTOResultParser"/> class.
        /// </summary>
        /// <param name="instance">The instance of the shimmed ctor.</param>
        public ShimSMSTOMMSTOResultParser(global::ZXing.Client.Result.SMSTOMMSTOResultParser instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Instructs the shims of this type to behave as "current".
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy lets every unshimmed member of SMSTOMMSTOResultParser fall through to
            // the real parser code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Instructs the shims of this type to behave as "not implemented".
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // After this call, any member of the parser without a shim throws when called.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the behavior of the shims (only the shims for this type).
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // This affects only SMSTOMMSTOResultParser. Result types and the other parsers need
            // their own behavior settings.
            set { global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.SMSTOMMSTOResultParser), value); }
        }

        /// <summary>
        /// Sets the shim body for constructor SMSTOMMSTOResultParser.SMSTOMMSTOResultParser().
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.SMSTOMMSTOResultParser> Constructor
        {
            // This property is static because it replaces the parameterless constructor for every
            // new parser. The delegate gets the new object, and the real constructor body does not
            // run.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMSTOMMSTOResultParser), null, ".ctor", typeof(void));
            }
        }

        /// <summary>
        /// Sets the shim body for method SMSTOMMSTOResultParser.parse(ZXing.Result result).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Result, global::ZXing.Client.Result.ParsedResult> parseResult
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
            set
            {
                // The delegate must return a ParsedResult, and any subtype fits. A test can
                // return, for example, the Instance of a ShimSMSParsedResult. Only the wrapped
                // parser object is detoured.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.SMSTOMMSTOResultParser, global::ZXing.Result, global::ZXing.Client.Result.ParsedResult>(), typeof(global::ZXing.Client.Result.SMSTOMMSTOResultParser), Instance, "parse", typeof(global::ZXing.Client.Result.ParsedResult), typeof(global::ZXing.Result));
            }
        }

        /// <summary>
        /// ShimSMSTOMMSTOResultParser All Instances.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the shim body for method SMSTOMMSTOResultParser.parse(ZXing.Result result) for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.SMSTOMMSTOResultParser, global::ZXing.Result, global::ZXing.Client.Result.ParsedResult> parseResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
                set
                {
                    // Here the parser comes first in the delegate's arguments, followed by the
                    // ZXing.Result being parsed. The null instance covers every parser, including
                    // ones created by the code under test.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.SMSTOMMSTOResultParser), null, "parse", typeof(global::ZXing.Client.Result.ParsedResult), typeof(global::ZXing.Result));
                }
            }
        }
    }
}
