using Microsoft.QualityTools.Testing.Fakes;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Shim class for ZXing.Client.Result.VINResultParser
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.VINResultParser))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de VINResultParser")]
    public class ShimVINResultParser : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Client.Result.VINResultParser>
    {
        #region Constructors
        /// <summary>
        /// Initializes a runtime instance of the <see cref="ZXing.Client.Result.Fakes.ShimVINResultParser" /> shim class to wrap and redirect all instance methods of <see cref="ZXing.Client.Result.VINResultParser" />.
        /// </summary>
        public ShimVINResultParser()
        {
        }

        /// <summary>
        /// Initializes a runtime instance of the <see cref="ZXing.Client.Result.Fakes.ShimVINResultParser" /> shim class to wrap and to redirect a specific instance of <see cref="ZXing.Client.Result.VINResultParser" />.
        /// </summary>
        /// <param name="instance">The instance of VINResultParser to shim.</param>
        public ShimVINResultParser(global::ZXing.Client.Result.VINResultParser instance)
            : base(instance)
        {
       }
        #endregion


        #region Static Methods
        /// <summary>
        /// For all instances of <see cref="ZXing.Client.Result.VINResultParser" />, change the behavior of all methods to their default current behavior.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy resolves ShimBehaviors.Current at each call, so later process-wide
            // changes also reach VINResultParser.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// For all instances of <see cref="ZXing.Client.Result.VINResultParser" />, change the behavior of all methods to <see cref="Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior.InvokeBehavior" />.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Any parser member without a delegate, including the static helpers, throws
            // ShimNotImplementedException when called.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        #endregion

        #region Static Properties
        /// <summary>
        ///  Gets or sets the behavior of the shim for all instances of <see cref="ZXing.Client.Result.VINResultParser" />.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // This covers every VINResultParser member that has no delegate set, static ones
                // included, and is write-only like its counterpart in VINParsedResult.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.VINResultParser), value);
            }
        }
        #endregion
        #region Static Delegates
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINResultParser.VINResultParser()" /> is called on an instance of <see cref="global::ZXing.Client.Result.VINResultParser" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINResultParser.VINResultParser()" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINResultParser}" />
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINResultParser> Constructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The empty type array selects the parameterless constructor, and the null
                // instance means the new parser is handed to the delegate first.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINResultParser), null, ".ctor", typeof(void), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when the static constructor of <see cref="global::ZXing.Client.Result.VINResultParser" /> runs.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action" />
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // The value 40 goes with SetShimNonPublicStatic in this file, the same pairing used by
            // every static helper below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // Once the runtime has run the type initializer, it does not run it again for that
                // type. Set this before anything first touches VINResultParser, or the assignment
                // has no effect on that run.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.VINResultParser), ".cctor", typeof(void), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when the static method checkChar(int) of <see cref="global::ZXing.Client.Result.VINResultParser" /> is called.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.Int32, System.Char}" />
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, char> checkCharInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("checkChar", 40)]
            set
            {
                // The static registration has no instance argument, so the replacement covers
                // every call to checkChar in the process, whichever parser is running. The int
                // parameter maps to a char result.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.VINResultParser), "checkChar", typeof(char), new global::System.Type[] { typeof(int) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when the static method checkChecksum(string) of <see cref="global::ZXing.Client.Result.VINResultParser" /> is called.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String, System.Boolean}" />
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool> checkChecksumString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("checkChecksum", 40)]
            set
            {
                // This covers every call to checkChecksum. The string-to-bool signature in the
                // type array must match the delegate's type arguments.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.VINResultParser), "checkChecksum", typeof(bool), new global::System.Type[] { typeof(string) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when the static method countryCode(string) of <see cref="global::ZXing.Client.Result.VINResultParser" /> is called.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String, System.String}" />
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, string> countryCodeString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("countryCode", 40)]
            set
            {
                // This is static, so it cannot be limited to one parser. Every countryCode lookup
                // from any string goes through the delegate.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.VINResultParser), "countryCode", typeof(string), new global::System.Type[] { typeof(string) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when the static method modelYear(char) of <see cref="global::ZXing.Client.Result.VINResultParser" /> is called.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.Char, System.Int32}" />
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<char, int> modelYearChar
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("modelYear", 40)]
            set
            {
                // The char argument maps to an int result, and the replacement covers every caller
                // of modelYear process-wide.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.VINResultParser), "modelYear", typeof(int), new global::System.Type[] { typeof(char) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINResultParser.parse(ZXing.Result)" /> is called on an instance of <see cref="global::ZXing.Client.Result.VINResultParser" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINResultParser.parse(ZXing.Result)" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Result, ZXing.Client.Result.ParsedResult}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Result, ParsedResult> parseResult
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
            set
            {
                // Uncurrify adds this parser as the leading argument, and Instance limits the shim
                // to the wrapped object. The return type is registered as the base ParsedResult,
                // so the delegate may return any ParsedResult, including null.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINResultParser, global::ZXing.Result, ParsedResult>(), typeof(global::ZXing.Client.Result.VINResultParser), Instance, "parse", typeof(global::ZXing.Client.Result.ParsedResult), new global::System.Type[] { typeof(global::ZXing.Result) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when the static method vinCharValue(char) of <see cref="global::ZXing.Client.Result.VINResultParser" /> is called.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.Char, System.Int32}" />
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<char, int> vinCharValueChar
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("vinCharValue", 40)]
            set
            {
                // This is static and process-wide. The char-to-int signature must match the Func
                // type arguments, or the lookup does not find vinCharValue.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.VINResultParser), "vinCharValue", typeof(int), new global::System.Type[] { typeof(char) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when the static method vinPositionWeight(int) of <see cref="global::ZXing.Client.Result.VINResultParser" /> is called.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.Int32, System.Int32}" />
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int> vinPositionWeightInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("vinPositionWeight", 40)]
            set
            {
                // This replaces vinPositionWeight for every caller. The int parameter in the type
                // array matches the Func's first type argument.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.VINResultParser), "vinPositionWeight", typeof(int), new global::System.Type[] { typeof(int) });
            }
        }
        #endregion
        #region Nested Types
        /// <summary>
        /// Shims that apply to all instances of <see cref="ZXing.Client.Result.VINResultParser" />.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINResultParser.parse(ZXing.Result)" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINResultParser.parse(ZXing.Result)" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINResultParser" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINResultParser, ZXing.Result, ZXing.Client.Result.ParsedResult}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINResultParser, global::ZXing.Result, ParsedResult> parseResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
                set
                {
                    // The null instance applies this to every parser. The delegate receives the
                    // parser, then the ZXing.Result, and may return any ParsedResult.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINResultParser), null, "parse", typeof(global::ZXing.Client.Result.ParsedResult), new global::System.Type[] { typeof(global::ZXing.Result) });
                }
            }
        }
        #endregion
    }
}
