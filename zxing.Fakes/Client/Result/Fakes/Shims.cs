/*
 * Lets tests replace members of TextParsedResult and URIParsedResult with their own delegates
 * through the Microsoft Fakes shim runtime. Each shim class offers three scopes: static properties
 * detour a constructor, static method or static constructor for the whole type; instance
 * properties detour a getter or setter on the one object the shim is bound to, through
 * base.Instance; and AllInstances properties pass a null instance so the detour covers every
 * object. Every property is write-only: assigning a delegate registers it with ShimRuntime under a
 * member name, return type and parameter type list, which together must match a real member. The
 * Behavior members decide what happens to members left without a delegate. Detours take effect
 * only inside an active ShimsContext.
 */
#pragma warning disable 1591
namespace ZXing.Client.Result.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>
    /// Declaración de ShimTextParsedResult para el tipo TextParsedResult.
    /// </summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(TextParsedResult))]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de TextParsedResult")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class ShimTextParsedResult : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<TextParsedResult>
    {
        
        /// <summary>
        /// Creates the shim without passing a target object to the base constructor.
        /// </summary>
        public ShimTextParsedResult()
        {
        }
        
        /// <summary>
        /// Binds the shim to one existing TextParsedResult, so every instance-level property below
        /// detours only that object.
        /// </summary>
        public ShimTextParsedResult(TextParsedResult instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Type-wide and static: it changes the fallback for every TextParsedResult, not just the
        /// bound one.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy follows whatever ShimBehaviors.Current is when a call arrives, rather
            // than fixing the behavior at the moment this runs.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// After this, calling a TextParsedResult member that has no delegate assigned throws
        /// instead of running the real code.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Write-only: the behavior is handed to the shim runtime and nothing is kept here to read
        /// back.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Attaches to the type object, so the chosen behavior covers all instances and all
                // members without their own detour.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(TextParsedResult), value);
            }
        }

        /// <summary>
        /// The delegate gets the object being built plus the constructor's two string arguments, in
        /// the same order as the real constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<TextParsedResult, string, string> ConstructorStringString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                // The null instance makes this detour fire for every construction; the type array
                // picks out the overload that takes exactly two strings.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.TextParsedResult), null, ".ctor", typeof(void), new global::System.Type[] { typeof(string), typeof(string) });
            }
        }

        /// <summary>
        /// Per-instance detour of the public Language getter.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> LanguageGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Language", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                // Uncurrify wraps the instance-less Func<string> into a
                // Func<TextParsedResult,string> that ignores its first argument; with
                // base.Instance passed, a shim bound to object a makes a.Language return the
                // delegate's value while b.Language still runs normally.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.TextParsedResult, string>(value), typeof(global::ZXing.Client.Result.TextParsedResult), base.Instance, "get_Language", typeof(string), new global::System.Type[] { });
            }
        }

        /// <summary>
        /// The setter is non-public, as the NonPublic flag states, so tests can only reach it
        /// through the shim and not by calling it.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> LanguageSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Language", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                // Uses the NonPublic registration variant to agree with the attribute's binding
                // flags; the empty return type is void and the one parameter is the new string
                // value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.TextParsedResult, string>(value), typeof(global::ZXing.Client.Result.TextParsedResult), base.Instance, "set_Language", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// Per-instance detour of the public Text getter, built the same way as LanguageGet.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> TextGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Text", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                // No parameter types are given because the getter takes none; the return type must
                // stay string to match get_Text.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.TextParsedResult, string>(value), typeof(global::ZXing.Client.Result.TextParsedResult), base.Instance, "get_Text", typeof(string), new global::System.Type[] { });
            }
        }

        /// <summary>
        /// The delegate receives the value being assigned; whatever it does replaces the real
        /// non-public setter for the bound object only.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> TextSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Text", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                // Same shape as the Language setter registration, aimed at set_Text.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.TextParsedResult, string>(value), typeof(global::ZXing.Client.Result.TextParsedResult), base.Instance, "set_Text", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// Clase para definir el comportamiento de rellenado para instancias de TextParsedResult.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Unlike the instance property, the delegate here takes the TextParsedResult
            /// explicitly, because one delegate serves every object and needs to know which one was
            /// called.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.TextParsedResult, string> LanguageGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Language", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    // No Uncurrify is needed since the delegate already has the instance
                    // parameter; the null instance argument widens the detour to all objects of
                    // the type.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.TextParsedResult), null, "get_Language", typeof(string), new global::System.Type[] { });
                }
            }

            /// <summary>
            /// The delegate receives the target object first and the assigned string second,
            /// mirroring an instance call to set_Language.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.TextParsedResult, string> LanguageSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Language", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    // Registers for every instance; a per-instance shim on the same member is a
                    // separate registration with a non-null instance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.TextParsedResult), null, "set_Language", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }

            /// <summary>
            /// Type-wide detour of get_Text; returning, say, "x" here makes Text read as "x" on
            /// every TextParsedResult in the context.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.TextParsedResult, string> TextGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Text", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    // Empty parameter list and string return type identify the getter among the
                    // type's members.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.TextParsedResult), null, "get_Text", typeof(string), new global::System.Type[] { });
                }
            }

            /// <summary>
            /// Catches every write to Text on any TextParsedResult.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.TextParsedResult, string> TextSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Text", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    // Non-public variant again, matching the NonPublic flag on set_Text.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.TextParsedResult), null, "set_Text", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
        }
    }
}
namespace ZXing.Client.Result.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>
    /// Declaración de ShimURIParsedResult para el tipo URIParsedResult.
    /// </summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(URIParsedResult))]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de URIParsedResult")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class ShimURIParsedResult : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<URIParsedResult>
    {
        
        /// <summary>
        /// Creates the URIParsedResult shim without passing a target object to the base
        /// constructor.
        /// </summary>
        public ShimURIParsedResult()
        {
        }
        
        /// <summary>
        /// Binds this shim to one URIParsedResult; the instance-level properties below then affect
        /// only that object.
        /// </summary>
        public ShimURIParsedResult(URIParsedResult instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Static and type-wide, like the matching member on the TextParsedResult shim.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Makes unshimmed URIParsedResult members throw when called, which shows a test which
        /// members it still relies on.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Write-only; the value goes straight to the shim runtime for URIParsedResult.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(URIParsedResult), value);
            }
        }

        /// <summary>
        /// The delegate sees the object under construction and both string arguments of the real
        /// two-string constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<URIParsedResult, string, string> ConstructorStringString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.URIParsedResult), null, ".ctor", typeof(void), new global::System.Type[] { typeof(string), typeof(string) });
            }
        }

        /// <summary>
        /// Replaces the public PossiblyMaliciousURI getter on the bound object, so a test can force
        /// true or false without building a matching URI.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> PossiblyMaliciousURIGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PossiblyMaliciousURI", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                // Uncurrify adapts the Func<bool> to the instance-taking form the runtime expects;
                // base.Instance keeps other objects unaffected.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.URIParsedResult, bool>(value), typeof(global::ZXing.Client.Result.URIParsedResult), base.Instance, "get_PossiblyMaliciousURI", typeof(bool), new global::System.Type[] { });
            }
        }

        /// <summary>
        /// The delegate receives the bool being assigned to the non-public setter.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> PossiblyMaliciousURISetBoolean
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_PossiblyMaliciousURI", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                // The single bool in the type array selects set_PossiblyMaliciousURI with its
                // exact signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.URIParsedResult, bool>(value), typeof(global::ZXing.Client.Result.URIParsedResult), base.Instance, "set_PossiblyMaliciousURI", typeof(void), new global::System.Type[] { typeof(bool) });
            }
        }

        /// <summary>
        /// Replaces the type's static constructor; while it is active the real static
        /// initialization does not run, so static state it would set stays at default values.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Static)]
            set
            {
                // Static registration takes no instance at all, and the NonPublic Static pairing
                // matches how .cctor is declared.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.URIParsedResult), ".cctor", typeof(void), new global::System.Type[] { });
            }
        }

        /// <summary>
        /// Per-instance detour of the public Title getter.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> TitleGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Title", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.URIParsedResult, string>(value), typeof(global::ZXing.Client.Result.URIParsedResult), base.Instance, "get_Title", typeof(string), new global::System.Type[] { });
            }
        }

        /// <summary>
        /// Detours the non-public Title setter on the bound object.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> TitleSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Title", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.URIParsedResult, string>(value), typeof(global::ZXing.Client.Result.URIParsedResult), base.Instance, "set_Title", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// Per-instance detour of get_URI; a delegate returning a fixed string makes only this
        /// object report that URI.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> URIGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_URI", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                // Same registration pattern as TitleGet, with get_URI as the member name.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.URIParsedResult, string>(value), typeof(global::ZXing.Client.Result.URIParsedResult), base.Instance, "get_URI", typeof(string), new global::System.Type[] { });
            }
        }

        /// <summary>
        /// Intercepts assignments to URI on the bound object through its non-public setter.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> URISetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_URI", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.URIParsedResult, string>(value), typeof(global::ZXing.Client.Result.URIParsedResult), base.Instance, "set_URI", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// A static method, so the detour has no instance scope: it replaces
        /// isColonFollowedByPortNumber for every caller, taking the string and int arguments in
        /// that order.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, int, bool> isColonFollowedByPortNumberStringInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("isColonFollowedByPortNumber", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Static)]
            set
            {
                // The type list (string, int) and bool return must match the private static
                // method, or the member is not found.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.URIParsedResult), "isColonFollowedByPortNumber", typeof(bool), new global::System.Type[] { typeof(string), typeof(int) });
            }
        }

        /// <summary>
        /// Static detour of massageURI; the delegate takes the input string and its return value is
        /// used in place of the real result.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, string> massageURIString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("massageURI", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Static)]
            set
            {
                // Registered without an instance, like every static member, and matched by one
                // string parameter and a string return.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Client.Result.URIParsedResult), "massageURI", typeof(string), new global::System.Type[] { typeof(string) });
            }
        }
        
        /// <summary>
        /// Clase para definir el comportamiento de rellenado para instancias de URIParsedResult.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Type-wide getter detour; the delegate receives the URIParsedResult being asked and
            /// returns the bool to report.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.URIParsedResult, bool> PossiblyMaliciousURIGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PossiblyMaliciousURI", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    // The null instance widens the detour from one object to all of them.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.URIParsedResult), null, "get_PossiblyMaliciousURI", typeof(bool), new global::System.Type[] { });
                }
            }

            /// <summary>
            /// Receives the target object and the bool being assigned, for every URIParsedResult.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.URIParsedResult, bool> PossiblyMaliciousURISetBoolean
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_PossiblyMaliciousURI", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.URIParsedResult), null, "set_PossiblyMaliciousURI", typeof(void), new global::System.Type[] { typeof(bool) });
                }
            }

            /// <summary>
            /// Type-wide replacement of get_Title, with the queried object as the only argument.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.URIParsedResult, string> TitleGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Title", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.URIParsedResult), null, "get_Title", typeof(string), new global::System.Type[] { });
                }
            }

            /// <summary>
            /// Type-wide replacement of the non-public Title setter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.URIParsedResult, string> TitleSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Title", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.URIParsedResult), null, "set_Title", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }

            /// <summary>
            /// Every URIParsedResult's URI getter goes through this delegate, which can branch on
            /// the object it is given.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.URIParsedResult, string> URIGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_URI", global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.URIParsedResult), null, "get_URI", typeof(string), new global::System.Type[] { });
                }
            }

            /// <summary>
            /// Type-wide replacement of the non-public URI setter, receiving the object and the new
            /// value.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.URIParsedResult, string> URISetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_URI", global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.Instance)]
                set
                {
                    // Matches set_URI by name, void return and a single string parameter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.URIParsedResult), null, "set_URI", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
        }
    }
}
#pragma warning restore 1591
