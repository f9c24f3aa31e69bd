/*
 * Lets a test replace parts of ZXing's ExpandedProductResultParser at run time. Targets are the
 * instance parse(Result) method (for one wrapped parser or, through AllInstances, for every
 * parser), the parameterless constructor, and the non-public static findAIvalue and findValue
 * helpers. Each setter registers its delegate with ShimRuntime, naming the member by a string and
 * its parameter types, and members given no delegate follow the type-wide Behavior.
 */
namespace ZXing.Client.Result.Fakes
{
    using System;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.ExposedObjects;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using ZXing;
    
    
    /// <summary>Shim de ExpandedProductResultParser</summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.ExpandedProductResultParser))]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de ExpandedProductResultParser")]
    public class ShimExpandedProductResultParser : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Client.Result.ExpandedProductResultParser>
    {
        /// <summary>
        /// Defers to ShimBase's parameterless constructor; this.Instance then comes from ShimBase.
        /// </summary>
        public ShimExpandedProductResultParser()
        {
        }
        
        /// <summary>
        /// Wraps an existing parser so that parseResult detours that one object only.
        /// </summary>
        public ShimExpandedProductResultParser(global::ZXing.Client.Result.ExpandedProductResultParser instance) : base(instance)
        {
        }
        
        /// <summary>
        /// Makes parse on the wrapped parser return the delegate's ParsedResult for each Result
        /// passed in. Uncurrify adds the ignored parser parameter, and the single
        /// typeof(ZXing.Result) selects parse(Result).
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Result, ParsedResult> parseResult
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductResultParser, global::ZXing.Result, global::ZXing.Client.Result.ParsedResult>(), typeof(global::ZXing.Client.Result.ExpandedProductResultParser), this.Instance, "parse", typeof(global::ZXing.Client.Result.ParsedResult), new global::System.Type[] {
                            typeof(global::ZXing.Result)});
            }
        }

        /// <summary>
        /// Sends every member without a detour to its real code.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Makes every member without a detour throw, exposing calls the test did not plan for.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.ExpandedProductResultParser), value);
            }
        }

        /// <summary>
        /// Replaces the parameterless constructor for every new parser. The delegate receives the
        /// object under construction, and the empty Type[0] picks the constructor with no
        /// parameters.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.ExpandedProductResultParser> Constructor
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductResultParser), null, ".ctor", typeof(void), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// findAIvalue and findValue share the (int, string) to string signature and are both
        /// non-public static, so here the name string alone tells the two registrations apart.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, string, string> findAIvalueInt32String
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("findAIvalue", 40)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.ExpandedProductResultParser), "findAIvalue", typeof(string), new global::System.Type[] {
                            typeof(int),
                            typeof(string)});
            }
        }

        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, string, string> findValueInt32String
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("findValue", 40)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.ExpandedProductResultParser), "findValue", typeof(string), new global::System.Type[] {
                            typeof(int),
                            typeof(string)});
            }
        }
        
        /// <summary>
        /// Type-wide form of parseResult: the delegate gets the parser as its first argument and is
        /// registered with a null instance, so it covers every parser.
        /// </summary>
        public static class AllInstances
        {
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductResultParser, global::ZXing.Result, ParsedResult> parseResult
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("parse", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductResultParser), null, "parse", typeof(global::ZXing.Client.Result.ParsedResult), new global::System.Type[] {
                                typeof(global::ZXing.Result)});
                }
            }
        }
    }
}
