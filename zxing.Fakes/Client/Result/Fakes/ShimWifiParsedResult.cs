/*
 * Replaces the members of WifiParsedResult at run time through the Microsoft Fakes shim runtime,
 * so tests can send its two constructors and its Hidden, NetworkEncryption, Password and Ssid
 * accessors to delegates. The static BehaveAs methods and Behavior set one fallback for the whole
 * type. The static constructor properties and the nested AllInstances properties register
 * delegates for every object of the type, while the instance properties register them only for the
 * object this shim wraps. Each setter passes ShimRuntime a method name, a return type and a
 * parameter type list, which together pick out the one member to replace, and the replacements act
 * only while a ShimsContext is open.
 */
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
    
    
    /// <summary>Shim for WifiParsedResult in ZXing.Client.Result</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(WifiParsedResult))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de WifiParsedResult")]
    public class ShimWifiParsedResult : ShimBase<WifiParsedResult> {
        
        /// <summary>Initializes a new instance of the <see cref="ShimWifiParsedResult"/> class.</summary>
        public ShimWifiParsedResult() {
        }
        
        /// <summary>Initializes a new instance of the <see cref="ShimWifiParsedResult"/> class.</summary>
        /// <param name="instance">The instance of the shimmed type</param>
        public ShimWifiParsedResult(WifiParsedResult instance) : 
                base(instance) {
        }
        
        /// <summary>Define behaviors for all methods of WifiParsedResult to use the original definition of the methods.</summary>
        public static void BehaveAsCurrent() {
            // CurrentProxy makes members that have no delegate of their own run their real code,
            // so a test can shim one accessor and leave the others working.
            ShimBehaviors.AttachToType(typeof(WifiParsedResult), ShimBehaviors.CurrentProxy);
        }
        
        /// <summary>Define behaviors for all methods of WifiParsedResult to not be implemented.</summary>
        public static void BehaveAsNotImplemented() {
            // NotImplemented makes calls to members without their own delegate throw, which
            // exposes any call the test did not plan for.
            ShimBehaviors.AttachToType(typeof(WifiParsedResult), ShimBehaviors.NotImplemented);
        }
        
        /// <summary>Sets the backing behavior for all methods of WifiParsedResult</summary>
        public static IShimBehavior Behavior {
            // This property is write-only, so a behavior can be attached to the type here but
            // cannot be read back.
            set {
                // The behavior covers the whole type rather than one instance, because
                // AttachToType receives only the Type.
                ShimBehaviors.AttachToType(typeof(WifiParsedResult), value);
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult..ctor(String, String, String)</summary>
        public static FakesDelegates.Action<WifiParsedResult, System.String, System.String, System.String> ConstructorStringStringString
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // Constructors are shimmed for all instances, which is why this property is static
                // and the instance argument is null. The delegate receives the object being built
                // first, then the three strings. The Type array must list the parameters in order,
                // because it is what separates this overload from the four-argument one.
                ShimRuntime.SetShimPublicInstance(value, typeof(WifiParsedResult), null, ".ctor", typeof(void), new Type[] {
                        typeof(string),
                        typeof(string),
                        typeof(string)});
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult..ctor(String, String, String, Boolean)</summary>
        public static FakesDelegates.Action<WifiParsedResult, System.String, System.String, System.String, System.Boolean> ConstructorStringStringStringBoolean
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // This follows the three-string constructor, with the trailing bool added to the
                // Type array. A delegate set here does not affect calls to the other overload.
                ShimRuntime.SetShimPublicInstance(value, typeof(WifiParsedResult), null, ".ctor", typeof(void), new Type[] {
                        typeof(string),
                        typeof(string),
                        typeof(string),
                        typeof(bool)});
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult.Hidden.get()</summary>
        public FakesDelegates.Func<System.Boolean> HiddenGet
        {
            [ShimMethod("get_Hidden", 20)]
            set
            {
                // Uncurrify turns the receiver-free Func<bool> that a test supplies into a
                // delegate that also takes the WifiParsedResult, which is the form the runtime
                // stores. Passing this.Instance limits the shim to the wrapped object. The empty
                // Type array matches the parameterless getter, and typeof(bool) matches its return
                // type.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<WifiParsedResult, bool>(), typeof(WifiParsedResult), this.Instance, "get_Hidden", typeof(bool), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult.Hidden.set(Boolean)</summary>
        public FakesDelegates.Action<System.Boolean> HiddenSetBoolean
        {
            [ShimMethod("set_Hidden", 36)]
            set
            {
                // Unlike the getter, this is registered as a non-public instance method, so the
                // runtime looks up set_Hidden among the non-public members of WifiParsedResult. It
                // returns void and takes one bool.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<WifiParsedResult, bool>(), typeof(WifiParsedResult), this.Instance, "set_Hidden", typeof(void), new Type[] {
                        typeof(bool)});
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult.NetworkEncryption.get()</summary>
        public FakesDelegates.Func<System.String> NetworkEncryptionGet
        {
            [ShimMethod("get_NetworkEncryption", 20)]
            set
            {
                // This uses the same registration as HiddenGet, with string in place of bool both
                // as the delegate's result and as the return type the runtime matches on.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<WifiParsedResult, string>(), typeof(WifiParsedResult), this.Instance, "get_NetworkEncryption", typeof(string), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult.NetworkEncryption.set(String)</summary>
        public FakesDelegates.Action<System.String> NetworkEncryptionSetString
        {
            [ShimMethod("set_NetworkEncryption", 36)]
            set
            {
                // This uses the non-public lookup, as each property setter in this class does; the
                // single string parameter completes the signature.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<WifiParsedResult, string>(), typeof(WifiParsedResult), this.Instance, "set_NetworkEncryption", typeof(void), new Type[] {
                        typeof(string)});
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult.Password.get()</summary>
        public FakesDelegates.Func<System.String> PasswordGet
        {
            [ShimMethod("get_Password", 20)]
            set
            {
                // Because the delegate is bound to this.Instance, it does not apply to other
                // WifiParsedResult objects.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<WifiParsedResult, string>(), typeof(WifiParsedResult), this.Instance, "get_Password", typeof(string), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult.Password.set(String)</summary>
        public FakesDelegates.Action<System.String> PasswordSetString
        {
            [ShimMethod("set_Password", 36)]
            set
            {
                // The void return type and one string parameter identify the Password setter; the
                // delegate gets only the new value, because Uncurrify adds the receiver.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<WifiParsedResult, string>(), typeof(WifiParsedResult), this.Instance, "set_Password", typeof(void), new Type[] {
                        typeof(string)});
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult.Ssid.get()</summary>
        public FakesDelegates.Func<System.String> SsidGet
        {
            [ShimMethod("get_Ssid", 20)]
            set
            {
                // The Ssid getter has the same per-instance, parameterless, string-returning
                // registration as the other getters.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<WifiParsedResult, string>(), typeof(WifiParsedResult), this.Instance, "get_Ssid", typeof(string), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim delegate for WifiParsedResult.Ssid.set(String)</summary>
        public FakesDelegates.Action<System.String> SsidSetString
        {
            [ShimMethod("set_Ssid", 36)]
            set
            {
                // This is the last per-instance setter; like the rest, it replaces the setter only
                // for the wrapped object.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<WifiParsedResult, string>(), typeof(WifiParsedResult), this.Instance, "set_Ssid", typeof(void), new Type[] {
                        typeof(string)});
            }
        }
        
        /// <summary>Provides access to static and all instances behaviors of WifiParsedResult.</summary>
        public static class AllInstances {
            
            /// <summary>Sets the shim delegate for WifiParsedResult.Hidden.get()</summary>
            public static FakesDelegates.Func<WifiParsedResult, System.Boolean> HiddenGet
            {
                [ShimMethod("get_Hidden", 20)]
                set
                {
                    // Inside AllInstances the delegate already takes the WifiParsedResult as its
                    // first argument, so no Uncurrify is needed. The null instance makes the
                    // delegate apply to every object of the type, and the delegate can read that
                    // first argument to answer differently per object.
                    ShimRuntime.SetShimPublicInstance(value, typeof(WifiParsedResult), null, "get_Hidden", typeof(bool), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate for WifiParsedResult.Hidden.set(Boolean)</summary>
            public static FakesDelegates.Action<WifiParsedResult, System.Boolean> HiddenSetBoolean
            {
                [ShimMethod("set_Hidden", 36)]
                set
                {
                    // The delegate receives both the target object and the new bool. The setter is
                    // looked up among non-public members, as in the per-instance version.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(WifiParsedResult), null, "set_Hidden", typeof(void), new Type[] {
                            typeof(bool)});
                }
            }
            
            /// <summary>Sets the shim delegate for WifiParsedResult.NetworkEncryption.get()</summary>
            public static FakesDelegates.Func<WifiParsedResult, System.String> NetworkEncryptionGet
            {
                [ShimMethod("get_NetworkEncryption", 20)]
                set
                {
                    // For example, a delegate that returns "WPA" makes NetworkEncryption return
                    // "WPA" on every WifiParsedResult while the shim is active.
                    ShimRuntime.SetShimPublicInstance(value, typeof(WifiParsedResult), null, "get_NetworkEncryption", typeof(string), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate for WifiParsedResult.NetworkEncryption.set(String)</summary>
            public static FakesDelegates.Action<WifiParsedResult, System.String> NetworkEncryptionSetString
            {
                [ShimMethod("set_NetworkEncryption", 36)]
                set
                {
                    // The delegate gets the object and the incoming string, so it can record or
                    // ignore writes made on any instance.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(WifiParsedResult), null, "set_NetworkEncryption", typeof(void), new Type[] {
                            typeof(string)});
                }
            }
            
            /// <summary>Sets the shim delegate for WifiParsedResult.Password.get()</summary>
            public static FakesDelegates.Func<WifiParsedResult, System.String> PasswordGet
            {
                [ShimMethod("get_Password", 20)]
                set
                {
                    // This covers every instance at once, where the PasswordGet instance property
                    // covers only the wrapped object.
                    ShimRuntime.SetShimPublicInstance(value, typeof(WifiParsedResult), null, "get_Password", typeof(string), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate for WifiParsedResult.Password.set(String)</summary>
            public static FakesDelegates.Action<WifiParsedResult, System.String> PasswordSetString
            {
                [ShimMethod("set_Password", 36)]
                set
                {
                    // The Password setter is registered non-public for all instances, with the
                    // same signature as the per-instance form.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(WifiParsedResult), null, "set_Password", typeof(void), new Type[] {
                            typeof(string)});
                }
            }
            
            /// <summary>Sets the shim delegate for WifiParsedResult.Ssid.get()</summary>
            public static FakesDelegates.Func<WifiParsedResult, System.String> SsidGet
            {
                [ShimMethod("get_Ssid", 20)]
                set
                {
                    // The null instance, the empty parameter list and the string return type
                    // together select get_Ssid on all objects.
                    ShimRuntime.SetShimPublicInstance(value, typeof(WifiParsedResult), null, "get_Ssid", typeof(string), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim delegate for WifiParsedResult.Ssid.set(String)</summary>
            public static FakesDelegates.Action<WifiParsedResult, System.String> SsidSetString
            {
                [ShimMethod("set_Ssid", 36)]
                set
                {
                    // This is the all-instances form of the Ssid setter: a void return and one
                    // string parameter, looked up among non-public members.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(WifiParsedResult), null, "set_Ssid", typeof(void), new Type[] {
                            typeof(string)});
                }
            }
        }
    }
}
