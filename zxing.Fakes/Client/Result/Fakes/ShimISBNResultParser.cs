using System;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Shim class for ZXing.Client.Result.ISBNResultParser
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.ISBNResultParser))]
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::System.Diagnostics.DebuggerDisplay("Shim de ISBNResultParser")]
    public class ShimISBNResultParser : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Client.Result.ISBNResultParser>
    {
        /// <summary>
        /// Passes no object to the base class; use the other constructor to target one existing
        /// parser.
        /// </summary>
        public ShimISBNResultParser()
        {
        }


        /// <summary>
        /// Binds the shim to one parser, so parseResult set on this shim detours only that object.
        /// </summary>
        public ShimISBNResultParser(global::ZXing.Client.Result.ISBNResultParser instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Sets current behavior to be used with all instances of the type ISBNResultParser.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Sets default behavior to be used with all instances of the type ISBNResultParser.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Unshimmed parser members then throw when called, on every ISBNResultParser.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Specifies how a shimmed constructor of type ISBNResultParser affects the shim during its execution.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Attaches to the type, reaching every parser, not only the one bound here.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.ISBNResultParser), value);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of the constructor ISBNResultParser(). For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.<br/> Signals that the constructor was invoked.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.ISBNResultParser> Constructor
        {
            // Unlike the result constructors, this parameterless constructor uses flag 20 with the
            // public registration.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Empty Type array because the constructor takes no arguments. Instance is null
                // since no parser exists yet.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ISBNResultParser), null, ".ctor", typeof(void), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method AbstractResultParser.parse(Result). For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Result, global::ZXing.Client.Result.ParsedResult> parseResult 
        {
            // Registered against ISBNResultParser by the name parse, with one ZXing.Result
            // parameter returning ParsedResult.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
            set
            {
                // Uncurrify adds the parser as the first argument. A call passing a Result reaches
                // this delegate only for the bound Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.ISBNResultParser, global::ZXing.Result, global::ZXing.Client.Result.ParsedResult>(value), typeof(global::ZXing.Client.Result.ISBNResultParser), Instance, "parse", typeof(global::ZXing.Client.Result.ParsedResult), new global::System.Type[] { typeof(global::ZXing.Result) });
            }
        }

        /// <summary>
        /// Shim class that represents all instances
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Gets or sets the shimmed behavior of method AbstractResultParser.parse(Result). For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ISBNResultParser, global::ZXing.Result, global::ZXing.Client.Result.ParsedResult> parseResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
                set
                {
                    // The null instance makes this detour apply to every ISBNResultParser.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ISBNResultParser), null, "parse", typeof(global::ZXing.Client.Result.ParsedResult), new global::System.Type[] { typeof(global::ZXing.Result) });
                }
            }
        }
    }
}
