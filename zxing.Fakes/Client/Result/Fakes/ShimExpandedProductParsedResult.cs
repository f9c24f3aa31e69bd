/*
 * Lets a test replace, at run time, what members of ZXing's ExpandedProductParsedResult do. Each
 * write-only property takes a delegate and hands it to ShimRuntime with four things: the target
 * type, the member's name as a string, its return type and its parameter types. Together these
 * pick the one method to detour. Properties on a shim object pass this.Instance, so the
 * replacement applies to that wrapped object only. Static members, and those in AllInstances, pass
 * null, so they apply to every object of the type or to a static member. Members given no delegate
 * fall back to the type-wide Behavior, and, as with Microsoft Fakes shims generally, registrations
 * only take effect while a ShimsContext is open.
 */
namespace ZXing.Client.Result.Fakes
{
    using System;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.ExposedObjects;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System.Collections.Generic;
    
    
    /// <summary>Shim de ExpandedProductParsedResult</summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.ExpandedProductParsedResult))]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de ExpandedProductParsedResult")]
    public class ShimExpandedProductParsedResult : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Client.Result.ExpandedProductParsedResult>
    {
        /// <summary>
        /// Defers entirely to ShimBase's parameterless constructor; the object that the per-object
        /// setters below pass as this.Instance is whatever ShimBase supplies here.
        /// </summary>
        public ShimExpandedProductParsedResult()
        {
        }
        
        /// <summary>
        /// Wraps an existing ExpandedProductParsedResult, stored by base(instance) as
        /// this.Instance, so every per-object setter below (BestBeforeDateGet, EqualsObject and the
        /// rest) detours that one object while other objects of the type keep their own behavior.
        /// </summary>
        public ShimExpandedProductParsedResult(global::ZXing.Client.Result.ExpandedProductParsedResult instance) : base(instance)
        {
        }
        
        /// <summary>
        /// Write-only: assigning a Func&lt;string&gt; makes the BestBeforeDate getter of the
        /// wrapped object return whatever the delegate returns on each call. There is no getter
        /// here, so a test cannot read back a delegate it set.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> BestBeforeDateGet
        {
            // Names the real member by its runtime name, get_BestBeforeDate, which is how .NET
            // names the getter of the BestBeforeDate property.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_BestBeforeDate", 20)]
            set
            {
                // The runtime calls a detour with the receiver as its first argument. Uncurrify
                // therefore turns the parameterless Func<string> into a
                // Func<ExpandedProductParsedResult, string> that ignores that argument. The empty
                // Type[0] and typeof(string) match a getter with no parameters that returns
                // string.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_BestBeforeDate", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Makes every member of ExpandedProductParsedResult that has no detour run its real code,
        /// by sending ShimBehaviors.CurrentProxy through the static Behavior setter.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Makes any member without a detour throw instead of running its real code, so a test
        /// fails visibly when the code under test reaches a member the test did not shim.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Type-wide fallback for members that have no detour. It is static and passes
        /// typeof(ExpandedProductParsedResult) to AttachToType, so it covers every object of the
        /// type rather than just this.Instance.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), value);
            }
        }

        /// <summary>
        /// Replaces the constructor that takes 14 strings and a dictionary, for every new
        /// ExpandedProductParsedResult. The Action's first parameter is the object under
        /// construction, followed by the 15 declared arguments, so the delegate takes 16 parameters
        /// in all. Being static, it passes null in the instance slot.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.ExpandedProductParsedResult, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.String, System.Collections.Generic.IDictionary<System.String, System.String>> ConstructorStringStringStringStringStringStringStringStringStringStringStringStringStringStringIDictionaryOfStringString
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The Type[] lists only the 15 declared parameters, 14 typeof(string) then the
                // IDictionary<string, string>, and not the receiver. typeof(void) stands for a
                // constructor's return. A constructor with any other parameter list is not matched
                // by this registration.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, ".ctor", typeof(void), new global::System.Type[] {
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(string),
                            typeof(global::System.Collections.Generic.IDictionary<string, string>)});
            }
        }
        
        /// <summary>
        /// Same pattern as BestBeforeDateGet, but for get_DisplayResult on the wrapped object only;
        /// the delegate's string becomes the DisplayResult value the code under test sees.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> DisplayResultGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DisplayResult", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_DisplayResult", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours Equals(object) on the wrapped object, so the delegate decides the result in
        /// place of the real comparison. For example, o =&gt; true makes wrapped.Equals(x) return
        /// true for any x, null included.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object, bool> EqualsObject
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Equals", 20)]
            set
            {
                // Uncurrify with three type arguments turns Func<object, bool> into
                // Func<ExpandedProductParsedResult, object, bool>. The single typeof(object) entry
                // selects the Equals overload that takes one object.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, object, bool>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "Equals", typeof(bool), new global::System.Type[] {
                            typeof(object)});
            }
        }
        
        /// <summary>
        /// Detours get_ExpirationDate on the wrapped object; like the other string getters it
        /// registers typeof(string) as return type and an empty parameter list.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> ExpirationDateGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ExpirationDate", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_ExpirationDate", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours GetHashCode on the wrapped object. Because this property is itself named
        /// GetHashCode, shim.GetHashCode on the shim object refers to this write-only property. The
        /// AllInstances property for the same method is GetHashCode01. If EqualsObject is also
        /// detoured, both should agree, because hash-based collections expect equal objects to have
        /// equal hash codes.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> GetHashCode
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("GetHashCode", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, int>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "GetHashCode", typeof(int), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_LotNumber on the wrapped object only; other objects of the type keep their
        /// real LotNumber unless AllInstances.LotNumberGet is set.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> LotNumberGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_LotNumber", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_LotNumber", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_PackagingDate on the wrapped object, with the same Uncurrify step that drops
        /// the receiver argument.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> PackagingDateGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PackagingDate", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_PackagingDate", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Like every getter shim here, the target is found by the name string "get_PriceCurrency"
        /// plus typeof(string). A typo in that string is not a compile-time error, unlike a typo in
        /// a member access.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> PriceCurrencyGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PriceCurrency", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_PriceCurrency", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_Price on the wrapped object; the delegate is called on each read of Price,
        /// so a stateful delegate can return different values on successive reads.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> PriceGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Price", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_Price", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_PriceIncrement on the wrapped object.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> PriceIncrementGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PriceIncrement", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_PriceIncrement", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_ProductID on the wrapped object.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> ProductIDGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ProductID", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_ProductID", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_ProductionDate on the wrapped object.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> ProductionDateGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ProductionDate", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_ProductionDate", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_RawText on the wrapped object; the registration matches a getter with no
        /// parameters that returns string.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> RawTextGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_RawText", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_RawText", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_Sscc on the wrapped object.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> SsccGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Sscc", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_Sscc", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Detours the type initializer (.cctor), a non-public static method.
        /// SetShimNonPublicStatic is used with no instance and an Action with no arguments. The
        /// runtime runs a type initializer at most once, so this has an effect only if it is
        /// assigned before that first run.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // typeof(void) and Type[0] describe the type initializer, which takes no
                // parameters and returns nothing.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), ".cctor", typeof(void), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Makes UncommonAIs on the wrapped object return the delegate's dictionary. The registered
        /// return type is IDictionary&lt;string, string&gt;, matching the real getter, rather than
        /// string as for the other getters.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IDictionary<string, string>> UncommonAIsGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_UncommonAIs", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, global::System.Collections.Generic.IDictionary<string, string>>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_UncommonAIs", typeof(global::System.Collections.Generic.IDictionary<string, string>), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_Weight on the wrapped object.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> WeightGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Weight", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_Weight", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_WeightIncrement on the wrapped object.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> WeightIncrementGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_WeightIncrement", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_WeightIncrement", typeof(string), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_WeightType on the wrapped object, the last of the per-object getter shims.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> WeightTypeGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_WeightType", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.ExpandedProductParsedResult, string>(), typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), this.Instance, "get_WeightType", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Detours the non-public static equalsOrNull overload that takes two
        /// IDictionary&lt;string, string&gt;. equalsOrNullObjectObject further down targets the
        /// (object, object) overload. Both share the name equalsOrNull and the bool return, so only
        /// the Type[] passed to the runtime tells the two apart.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IDictionary<string, string>, System.Collections.Generic.IDictionary<string, string>, bool> equalsOrNullIDictionaryOfStringStringIDictionaryOfStringString
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("equalsOrNull", 40)]
            set
            {
                // Static, so there is no instance slot and no Uncurrify; the delegate's two
                // parameters match the two dictionary arguments one for one.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), "equalsOrNull", typeof(bool), new global::System.Type[] {
                            typeof(global::System.Collections.Generic.IDictionary<string, string>),
                            typeof(global::System.Collections.Generic.IDictionary<string, string>)});
            }
        }

        /// <summary>
        /// Type-wide counterparts of the per-object getters, Equals and GetHashCode. Each delegate
        /// takes the ExpandedProductParsedResult being called as its first parameter and is
        /// registered with a null instance, so it applies to every object of the type. Uncurrify is
        /// not needed because the delegate already has the receiver parameter.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Example: BestBeforeDateGet = r =&gt; r.RawText makes every object report its raw
            /// text as its best-before date.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> BestBeforeDateGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_BestBeforeDate", 20)]
                set
                {
                    // The null in the instance slot is what makes this apply type-wide, unlike the
                    // per-object BestBeforeDateGet above, which passes this.Instance.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_BestBeforeDate", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_DisplayResult; the delegate sees which object is being
            /// displayed through its first parameter.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> DisplayResultGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DisplayResult", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_DisplayResult", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// The delegate receives both the receiver and the other object, so it can compare them
            /// itself; for example, (a, b) =&gt; ReferenceEquals(a, b) makes equality mean identity
            /// for every object.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, object, bool> EqualsObject
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Equals", 20)]
                set
                {
                    // A single typeof(object) in the Type[]; the receiver is not listed, as with
                    // every instance registration here.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "Equals", typeof(bool), new global::System.Type[] {
                                typeof(object)});
                }
            }
            
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> ExpirationDateGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ExpirationDate", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_ExpirationDate", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Targets the same GetHashCode method as the per-object GetHashCode property, but for
            /// every object of the type.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, int> GetHashCode01
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("GetHashCode", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "GetHashCode", typeof(int), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_LotNumber.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> LotNumberGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_LotNumber", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_LotNumber", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_PackagingDate.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> PackagingDateGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PackagingDate", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_PackagingDate", typeof(string), new global::System.Type[0]);
                }
            }
            
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> PriceCurrencyGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PriceCurrency", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_PriceCurrency", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_Price; a delegate such as r =&gt; r.PriceCurrency can make
            /// the value depend on other fields of the same object.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> PriceGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Price", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_Price", typeof(string), new global::System.Type[0]);
                }
            }
            
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> PriceIncrementGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PriceIncrement", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_PriceIncrement", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_ProductID.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> ProductIDGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ProductID", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_ProductID", typeof(string), new global::System.Type[0]);
                }
            }
            
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> ProductionDateGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ProductionDate", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_ProductionDate", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_RawText.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> RawTextGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_RawText", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_RawText", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_Sscc.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> SsccGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Sscc", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_Sscc", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_UncommonAIs. Every object then returns whatever dictionary
            /// the delegate gives it, which can be one shared dictionary if the delegate returns
            /// the same reference each time.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, System.Collections.Generic.IDictionary<string, string>> UncommonAIsGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_UncommonAIs", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_UncommonAIs", typeof(global::System.Collections.Generic.IDictionary<string, string>), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_Weight.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> WeightGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Weight", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_Weight", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_WeightIncrement.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> WeightIncrementGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_WeightIncrement", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_WeightIncrement", typeof(string), new global::System.Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_WeightType, the last member of AllInstances.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.ExpandedProductParsedResult, string> WeightTypeGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_WeightType", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), null, "get_WeightType", typeof(string), new global::System.Type[0]);
                }
            }
        }

        /// <summary>
        /// Targets the (object, object) overload of equalsOrNull. The array { typeof(object),
        /// typeof(object) } here, against the two IDictionary entries in the other overload's
        /// registration, selects which body the delegate replaces.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object, object, bool> equalsOrNullObjectObject
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("equalsOrNull", 40)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), "equalsOrNull", typeof(bool), new global::System.Type[] {
                            typeof(object),
                            typeof(object)});
            }
        }

        /// <summary>
        /// Detours the non-public static hashNotNull(object), which returns an int. Being static,
        /// it needs no instance and no Uncurrify, and the replacement applies to every call to it.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object, int> hashNotNullObject
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("hashNotNull", 40)]
            set
            {
                // The single typeof(object) and typeof(int) must match hashNotNull's signature for
                // the runtime to find it.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.ExpandedProductParsedResult), "hashNotNull", typeof(int), new global::System.Type[] {
                            typeof(object)});
            }
        }
        
    }
}
