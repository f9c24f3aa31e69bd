namespace ZXing.Client.Result.Fakes
{
    using System;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using ZXing;
    using ZXing.Client.Result;
    using ZXing.Common;
    using ZXing.OneD;
    using ZXing.QrCode.Internal;
    using ZXing.Rendering;
    
    
    /// <summary>Shim for WifiResultParser in ZXing.Client.Result</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(WifiResultParser))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de WifiResultParser")]
    public class ShimWifiResultParser : ShimBase<WifiResultParser> {
        
        /// <summary>Initializes a new instance of the <see cref="ShimWifiResultParser"/> class.</summary>
        public ShimWifiResultParser() {
        }
        
        /// <summary>Initializes a new instance of the <see cref="ShimWifiResultParser"/> class.</summary>
        /// <param name="instance">The instance of the shimmed type</param>
        public ShimWifiResultParser(WifiResultParser instance) : 
                base(instance) {
        }
        
        /// <summary>Define behaviors for all methods of WifiResultParser to use the original definition of the methods.</summary>
        public static void BehaveAsCurrent() {
            // Members of WifiResultParser without their own delegate then run their real code, and
            // only while a ShimsContext is open.
            ShimBehaviors.AttachToType(typeof(WifiResultParser), ShimBehaviors.CurrentProxy);
        }
        
        /// <summary>Define behaviors for all methods of WifiResultParser to not be implemented.</summary>
        public static void BehaveAsNotImplemented() {
            ShimBehaviors.AttachToType(typeof(WifiResultParser), ShimBehaviors.NotImplemented);
        }
        
        /// <summary>Sets the backing behavior for all methods of WifiResultParser</summary>
        public static IShimBehavior Behavior {
            set {
                ShimBehaviors.AttachToType(typeof(WifiResultParser), value);
            }
        }
        
        /// <summary>Sets the shim delegate for WifiResultParser..ctor()</summary>
        public static FakesDelegates.Action<WifiResultParser> Constructor
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The empty type list selects the parameterless constructor. Null as the instance
                // makes the detour apply to every parser constructed while it is set.
                ShimRuntime.SetShimPublicInstance(value, typeof(WifiResultParser), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate for WifiResultParser.parse(ZXing.Result)</summary>
        public FakesDelegates.Func<ZXing.Result, ParsedResult> parseResult
        {
            [ShimMethod("parse", 20)]
            set
            {
                // Uncurrify adds the parser as the first argument so the delegate fits an instance
                // method. The detour covers only this.Instance, and the type list must match
                // parse's single ZXing.Result parameter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<WifiResultParser, ZXing.Result, ParsedResult>(), typeof(WifiResultParser), this.Instance, "parse", typeof(ZXing.Client.Result.ParsedResult), new Type[] {
                        typeof(ZXing.Result)});
            }
        }
        
        /// <summary>Provides access to static and all instances behaviors of WifiResultParser.</summary>
        public static class AllInstances {
            
            /// <summary>Sets the shim delegate for WifiResultParser.parse(ZXing.Result)</summary>
            public static FakesDelegates.Func<WifiResultParser, ZXing.Result, ParsedResult> parseResult
            {
                [ShimMethod("parse", 20)]
                set
                {
                    // Null as the instance detours parse on every WifiResultParser, so the
                    // delegate receives the parser itself before the ZXing.Result.
                    ShimRuntime.SetShimPublicInstance(value, typeof(WifiResultParser), null, "parse", typeof(ZXing.Client.Result.ParsedResult), new Type[] {
                            typeof(ZXing.Result)});
                }
            }
        }
    }
}
