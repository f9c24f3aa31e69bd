/*
 * Lets tests inside a Fakes shims context replace static methods of ZXing.SupportClass. Each
 * member registers a delegate with the ShimRuntime under the target type, method name, return type
 * and parameter types. Non-generic methods are replaced through write-only static properties whose
 * setter passes the assigned delegate on. Generic methods take their shim through a static generic
 * method instead, because a property cannot carry a type parameter, and register it only for the
 * closed type argument supplied. Members given no delegate fall back to the behavior attached
 * through Behavior.
 */
namespace ZXing.Fakes
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim type for ZXing.SupportClass</summary>
    [ShimClass(typeof(global::ZXing.SupportClass))]
    [DebuggerDisplay("Shim de SupportClass")]
    [DebuggerNonUserCode()]
    public sealed class ShimSupportClass : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase
    {
        
        /// <summary>
        /// The constructor is private, so no instance is ever created. Every member is static, and
        /// the base constructor is only told which type is shimmed.
        /// </summary>
        private ShimSupportClass() : 
                base(typeof(global::ZXing.SupportClass))
        {
        }
        
        /// <summary>Sets the shim behavior to the current proxy behavior.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy sends unshimmed calls to the ambient default shim behavior instead of
            // one fixed here.
            ShimSupportClass.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the shim behavior to notimplemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // After this, any SupportClass method without a registered delegate throws when it is
            // called inside the shims context.
            ShimSupportClass.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Gets or sets the shim behavior.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The property has a setter only, so the attached behavior cannot be read back through
            // it.
            set
            {
                // Attaching to the type makes the behavior cover every SupportClass member that
                // has no delegate of its own.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.SupportClass), value);
            }
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        [ShimMethod("Fill", 24)]
        public static void FillOf1M0ArrayInt32Int32M0<T>(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<T[], int, int, T> shim)
        {
            // The type argument list closes the generic method. Calling this with T = byte
            // registers the delegate only for Fill<byte> and leaves Fill<int> and the other
            // instantiations untouched.
            System.Type[] genericArguments = new System.Type[] {
                    typeof(T)};
            // Two overloads share the name Fill, so this parameter list (T[], int, int, T) selects
            // this overload over the (T[], T) one below. The Action receives the same four
            // arguments in the same order.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetGenericShimPublicStatic(shim, typeof(global::ZXing.SupportClass), "Fill", genericArguments, typeof(void), new System.Type[] {
                    typeof(T).MakeArrayType(),
                    typeof(int),
                    typeof(int),
                    typeof(T)});
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        [ShimMethod("Fill", 24)]
        public static void FillOf1M0ArrayM0<T>(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<T[], T> shim)
        {
            System.Type[] genericArguments = new System.Type[] {
                    typeof(T)};
            // With only (T[], T) in the list, this registration cannot match the four-argument
            // Fill, so the two overloads can be shimmed independently of each other.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetGenericShimPublicStatic(shim, typeof(global::ZXing.SupportClass), "Fill", genericArguments, typeof(void), new System.Type[] {
                    typeof(T).MakeArrayType(),
                    typeof(T)});
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string, int, int, char[], int> GetCharsFromStringStringInt32Int32CharArrayInt32
        {
            [ShimMethod("GetCharsFromString", 24)]
            set
            {
                // The lookup matches GetCharsFromString by its exact signature: a string, two
                // ints, a char array and an int, with a void return. The Action receives these
                // five arguments in that order.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.SupportClass), "GetCharsFromString", typeof(void), new System.Type[] {
                        typeof(string),
                        typeof(int),
                        typeof(int),
                        typeof(char).MakeArrayType(),
                        typeof(int)});
            }
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        [ShimMethod("GetValue", 24)]
        public static void GetValueOf1IDictionaryOfDecodeHintTypeObjectDecodeHintTypeM0<T>(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.DecodeHintType, T, T> shim)
        {
            System.Type[] genericArguments = new System.Type[] {
                    typeof(T)};
            // The return type typeof(T) has to agree with the delegate's last type argument. The
            // shim therefore receives the dictionary, the hint key and a T, and returns a T. For T
            // = int it replaces GetValue<int> only.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetGenericShimPublicStatic(shim, typeof(global::ZXing.SupportClass), "GetValue", genericArguments, typeof(T), new System.Type[] {
                    typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>),
                    typeof(global::ZXing.DecodeHintType),
                    typeof(T)});
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        [ShimMethod("Join", 24)]
        public static void JoinOf1StringIEnumerableOfM0<T>(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, System.Collections.Generic.IEnumerable<T>, string> shim)
        {
            System.Type[] genericArguments = new System.Type[] {
                    typeof(T)};
            // Only the element type of the IEnumerable varies with T. The first parameter is
            // always a plain string, and the return type is always string.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetGenericShimPublicStatic(shim, typeof(global::ZXing.SupportClass), "Join", genericArguments, typeof(string), new System.Type[] {
                    typeof(string),
                    typeof(System.Collections.Generic.IEnumerable<T>)});
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        [ShimMethod("SetCapacity", 24)]
        public static void SetCapacityOf1IListOfM0Int32<T>(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Collections.Generic.IList<T>, int> shim)
            where T :  new()
        {
            // The new() constraint limits which T can be supplied here. As with Fill, the
            // registration is keyed by the closed argument, so T = object affects only
            // SetCapacity<object>.
            System.Type[] genericArguments = new System.Type[] {
                    typeof(T)};
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetGenericShimPublicStatic(shim, typeof(global::ZXing.SupportClass), "SetCapacity", genericArguments, typeof(void), new System.Type[] {
                    typeof(System.Collections.Generic.IList<T>),
                    typeof(int)});
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, string> ToBinaryStringInt32
        {
            [ShimMethod("ToBinaryString", 24)]
            set
            {
                // The lookup matches one int parameter and a string return. The assigned Func<int,
                // string> then answers every ToBinaryString call made while the context is active.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.SupportClass), "ToBinaryString", typeof(string), new System.Type[] {
                        typeof(int)});
            }
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int> bitCountInt32
        {
            [ShimMethod("bitCount", 24)]
            set
            {
                // The method is found by the exact string "bitCount" with an int parameter and an
                // int return. The property type Func<int, int> stops a delegate with any other
                // signature from being assigned.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.SupportClass), "bitCount", typeof(int), new System.Type[] {
                        typeof(int)});
            }
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.ICollection<string>, string[]> toStringArrayICollectionOfString
        {
            [ShimMethod("toStringArray", 24)]
            set
            {
                // MakeArrayType builds the string[] return type, which the lookup needs together
                // with the ICollection<string> parameter to find the method.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.SupportClass), "toStringArray", typeof(string).MakeArrayType(), new System.Type[] {
                        typeof(global::System.Collections.Generic.ICollection<string>)});
            }
        }
    }
}
