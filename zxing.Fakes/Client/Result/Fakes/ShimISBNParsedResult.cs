using System;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Shim class for ZXing.Client.Result.ISBNParsedResult
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.ISBNParsedResult))]
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::System.Diagnostics.DebuggerDisplay("Shim de ISBNParsedResult")]
    public class ShimISBNParsedResult : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Client.Result.ISBNParsedResult>
    {
        /// <summary>
        /// Passes no object to the base class; pass one through the other constructor to detour a
        /// single existing result.
        /// </summary>
        public ShimISBNParsedResult()
        {
        }


        /// <summary>
        /// Binds the shim to one ISBNParsedResult, so the instance-level setters below affect only
        /// that object.
        /// </summary>
        public ShimISBNParsedResult(global::ZXing.Client.Result.ISBNParsedResult instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Sets current behavior to be used with all instances of the type ISBNParsedResult.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Sets default behavior to be used with all instances of the type ISBNParsedResult.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Any ISBNParsedResult member left without a detour then throws when called.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Specifies how a shimmed constructor of type ISBNParsedResult affects the shim during its execution.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Attaches to the type, so every ISBNParsedResult is affected, not only the one
                // bound here.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.ISBNParsedResult), value);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of the constructor ISBNParsedResult(String). For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.<br/> Signals that the constructor was invoked.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.ISBNParsedResult, string> ConstructorString
        {
            // Static because no object exists yet. The delegate gets the object under construction
            // first, then the string argument.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The single-string Type array must match the ISBNParsedResult(String)
                // constructor. Instance is null because the detour is type-wide.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.ISBNParsedResult), null, ".ctor", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method ISBNParsedResult.get_ISBN. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ISBNGet
        {
            // The name must be the accessor name get_ISBN, not ISBN.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ISBN", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.ISBNParsedResult, string>(value), typeof(global::ZXing.Client.Result.ISBNParsedResult), Instance, "get_ISBN", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method ISBNParsedResult.set_ISBN(String).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> ISBNSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ISBN", 36)]
            set
            {
                // The setter uses the non-public registration with one string parameter and a void
                // return.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.ISBNParsedResult, string>(value), typeof(global::ZXing.Client.Result.ISBNParsedResult), Instance, "set_ISBN", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// Shim class that represents all instances
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Gets or sets the shimmed behavior of method ISBNParsedResult.get_ISBN. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ISBNParsedResult, string> ISBNGet
            {
                // Takes the ISBNParsedResult explicitly, so no Uncurrify is needed, and the null
                // instance covers every object.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ISBN", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ISBNParsedResult), null, "get_ISBN", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method ISBNParsedResult.set_ISBN(String).
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.ISBNParsedResult, string> ISBNSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ISBN", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.ISBNParsedResult), null, "set_ISBN", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
        }
    }
}
