/*
 * Lets tests replace the constructors and property getters of AddressBookParsedResult with their
 * own delegates through the Microsoft Fakes shim runtime. Each property here can only be set. Its
 * setter hands the delegate to ShimRuntime along with the target type, the member name, and that
 * member's exact return and parameter types, so the runtime can find the one member to detour. The
 * instance properties pass the object bound through ShimBase, so their detours affect only that
 * object. The static constructor setters, the nested AllInstances class and the static Behavior
 * setter work at the level of the type and so affect every instance. As with any Fakes shim, these
 * registrations only take effect inside an active ShimsContext.
 */
using Microsoft.QualityTools.Testing.Fakes.Shims;
using System;
using System.Diagnostics;
using ZXing.Client.Result;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>Shim type for <see cref="T:ZXing.Client.Result.AddressBookParsedResult"/></summary>
    [DebuggerNonUserCode]
    [ShimClass(typeof(AddressBookParsedResult))]
    [DebuggerDisplay("Shim de AddressBookParsedResult")]
    public class ShimAddressBookParsedResult : ShimBase<AddressBookParsedResult>
    {
        /// <summary>Initializes a new shim instance.</summary>
        public ShimAddressBookParsedResult()
        {
        }

        /// <summary>Initializes a new shim for the given instance.</summary>
        public ShimAddressBookParsedResult(AddressBookParsedResult instance) : base(instance)
        {
        }

        /// <summary>Sets the stub of the AddressBookParsedResult constructor taking seven string arrays.</summary>
        public static FakesDelegates.Action<AddressBookParsedResult, string[], string[], string[], string[], string[], string[], string[]> ConstructorStringArrayStringArrayStringArrayStringArrayStringArrayStringArrayStringArray
        {
            // The attribute names the constructor as the member this setter detours. This overload
            // and the sixteen-parameter one below share the name ".ctor", so only the type lists
            // passed to the runtime tell them apart.
            [ShimMethod(".ctor", 20)]
            set
            {
                // The null instance makes the detour apply to every construction of
                // AddressBookParsedResult. The delegate receives the object being constructed as
                // its first argument, then the seven arrays. typeof(void) stands for the
                // constructor's return type, and each MakeArrayType() call builds string[], so the
                // signature matched is exactly seven string[] parameters in a row.
                ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, ".ctor", typeof(void), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string).MakeArrayType());
            }
        }

        /// <summary>Sets the stub of the AddressBookParsedResult constructor taking the full set of contact fields.</summary>
        public static FakesDelegates.Action<AddressBookParsedResult, string[], string[], string, string[], string[], string[], string[], string, string, string[], string[], string, string, string, string[], string[]> ConstructorStringArrayStringArrayStringStringArrayStringArrayStringArrayStringArrayStringStringStringArrayStringArrayStringStringStringStringArrayStringArray
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // Read against the delegate's type arguments, the sixteen parameter types run: two
                // arrays, one string, four arrays, two strings, two arrays, three strings, two
                // arrays. The delegate's parameters must follow the same sequence. Reordering,
                // adding or dropping any entry here would describe a different signature, and the
                // detour would no longer match this overload.
                ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, ".ctor", typeof(void), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string), typeof(string), typeof(string).MakeArrayType(), typeof(string).MakeArrayType(), typeof(string), typeof(string), typeof(string), typeof(string).MakeArrayType(), typeof(string).MakeArrayType());
            }
        }

        /// <summary>
        /// Sets the stub of ParsedResult.getDisplayResult()
        /// </summary>
        public FakesDelegates.Func<string> getDisplayResult
        {
            // The attribute ties this setter to getDisplayResult, the one method in this class
            // whose registration is not a property getter.
            [ShimMethod("getDisplayResult", 36)]
            set
            {
                // Unlike the getters in this class, this registration goes through
                // SetShimNonPublicInstance, which registers the method as a non-public instance
                // member of AddressBookParsedResult. Uncurrify wraps the argument-free
                // Func<string> written by the test into the form the runtime calls, with the
                // receiving object first, and ignores that object. base.Instance limits the detour
                // to the object this shim wraps.
                ShimRuntime.SetShimNonPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string>(value), typeof(AddressBookParsedResult), base.Instance, "getDisplayResult", typeof(string));
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Birthday()
        /// </summary>
        public FakesDelegates.Func<string> BirthdayGet
        {
            [ShimMethod("get_Birthday", 20)]
            set
            {
                // A test writes a Func<string> that takes no arguments, and Uncurrify turns it
                // into the form the runtime calls with the receiving object first. Passing
                // base.Instance scopes the detour to the wrapped object, so other
                // AddressBookParsedResult objects are not affected by this registration.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string>(value), typeof(AddressBookParsedResult), base.Instance, "get_Birthday", typeof(string));
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Addresses()
        /// </summary>
        public FakesDelegates.Func<string[]> AddressesGet
        {
            [ShimMethod("get_Addresses", 20)]
            set
            {
                // The return type given here, string[] built by MakeArrayType(), must equal the
                // getter's declared type, because it is part of the signature the runtime matches
                // alongside the name get_Addresses.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_Addresses", typeof(string).MakeArrayType());
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_AddressTypes()
        /// </summary>
        public FakesDelegates.Func<string[]> AddressTypesGet
        {
            [ShimMethod("get_AddressTypes", 20)]
            set
            {
                // Only the get_AddressTypes method is detoured. Code that reads the object's
                // underlying storage directly, rather than calling this getter, still sees the
                // real values.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_AddressTypes", typeof(string).MakeArrayType());
            }
        }

        /// <summary>Sets the shim behavior for this type.</summary>
        /// <value>The shim behavior.</value>
        public static IShimBehavior Behavior
        {
            // This setter has no getter and no per-instance form. The behavior it receives governs
            // members of AddressBookParsedResult under shims for the whole type, not for the
            // single wrapped object.
            set
            {
                // AttachToType records the behavior against typeof(AddressBookParsedResult)
                // itself, not against base.Instance, so it reaches every instance at once.
                ShimBehaviors.AttachToType(typeof(AddressBookParsedResult), value);
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_EmailTypes()
        /// </summary>
        public FakesDelegates.Func<string[]> EmailTypesGet
        {
            [ShimMethod("get_EmailTypes", 20)]
            set
            {
                // This is the per-instance counterpart of AllInstances.EmailTypesGet: it answers
                // only for the wrapped object, while the AllInstances version answers for every
                // object of the type.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_EmailTypes", typeof(string).MakeArrayType());
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Emails()
        /// </summary>
        public FakesDelegates.Func<string[]> EmailsGet
        {
            [ShimMethod("get_Emails", 20)]
            set
            {
                // The delegate runs in place of get_Emails each time the property is read on the
                // wrapped object. The array it returns is whatever the test's delegate chooses to
                // return, whether a new one on each read or one that is shared.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_Emails", typeof(string).MakeArrayType());
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Geo()
        /// </summary>
        public FakesDelegates.Func<string[]> GeoGet
        {
            [ShimMethod("get_Geo", 20)]
            set
            {
                // Geo is declared as string[] in this shim, so the delegate must return an array,
                // and the type passed to the runtime mirrors that with MakeArrayType().
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_Geo", typeof(string).MakeArrayType());
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_InstantMessenger()
        /// </summary>
        public FakesDelegates.Func<string> InstantMessengerGet
        {
            [ShimMethod("get_InstantMessenger", 20)]
            set
            {
                // This getter returns a single string, so its return type is plain typeof(string)
                // with no MakeArrayType(). Mixing up the two forms would describe a signature
                // other than get_InstantMessenger.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string>(value), typeof(AddressBookParsedResult), base.Instance, "get_InstantMessenger", typeof(string));
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Names()
        /// </summary>
        public FakesDelegates.Func<string[]> NamesGet
        {
            [ShimMethod("get_Names", 20)]
            set
            {
                // The same per-instance pattern as the other array getters: Uncurrify adapts the
                // delegate, base.Instance scopes it, and string[] is given as the return type.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_Names", typeof(string).MakeArrayType());
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Nicknames()
        /// </summary>
        public FakesDelegates.Func<string[]> NicknamesGet
        {
            [ShimMethod("get_Nicknames", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_Nicknames", typeof(string).MakeArrayType());
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Note()
        /// </summary>
        public FakesDelegates.Func<string> NoteGet
        {
            [ShimMethod("get_Note", 20)]
            set
            {
                // Note is a single string, so this registration pairs the adapted Func<string>
                // with typeof(string).
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string>(value), typeof(AddressBookParsedResult), base.Instance, "get_Note", typeof(string));
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Org()
        /// </summary>
        public FakesDelegates.Func<string> OrgGet
        {
            [ShimMethod("get_Org", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string>(value), typeof(AddressBookParsedResult), base.Instance, "get_Org", typeof(string));
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_PhoneNumbers()
        /// </summary>
        public FakesDelegates.Func<string[]> PhoneNumbersGet
        {
            [ShimMethod("get_PhoneNumbers", 20)]
            set
            {
                // Like the other per-instance setters, this one has no effect on objects other
                // than the one passed to the shim's constructor.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_PhoneNumbers", typeof(string).MakeArrayType());
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_PhoneTypes()
        /// </summary>
        public FakesDelegates.Func<string[]> PhoneTypesGet
        {
            [ShimMethod("get_PhoneTypes", 20)]
            set
            {
                // Only get_PhoneTypes is replaced, so a detoured PhoneTypes can disagree in length
                // with the real or detoured PhoneNumbers. Nothing here checks that the two match.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_PhoneTypes", typeof(string).MakeArrayType());
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Pronunciation()
        /// </summary>
        public FakesDelegates.Func<string> PronunciationGet
        {
            [ShimMethod("get_Pronunciation", 20)]
            set
            {
                // This is a single-string getter, registered the same way as Note, Org and Title.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string>(value), typeof(AddressBookParsedResult), base.Instance, "get_Pronunciation", typeof(string));
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_Title()
        /// </summary>
        public FakesDelegates.Func<string> TitleGet
        {
            [ShimMethod("get_Title", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string>(value), typeof(AddressBookParsedResult), base.Instance, "get_Title", typeof(string));
            }
        }

        /// <summary>
        /// Sets the stub of AddressBookParsedResult.get_URLs()
        /// </summary>
        public FakesDelegates.Func<string[]> URLsGet
        {
            [ShimMethod("get_URLs", 20)]
            set
            {
                // This is the last per-instance getter. Its name, get_URLs, must match the
                // declared getter exactly, letter case included, for the runtime to find it.
                ShimRuntime.SetShimPublicInstance((Delegate)Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<AddressBookParsedResult, string[]>(value), typeof(AddressBookParsedResult), base.Instance, "get_URLs", typeof(string).MakeArrayType());
            }
        }

        /// <summary>Sets the behavior of all of this type's shims to the current proxy behavior.</summary>
        public static void BehaveAsCurrent()
        {
            // Assigns the CurrentProxy behavior through the static Behavior setter, so the choice
            // is attached to the whole type rather than to one wrapped object.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the behavior of all of this type's shims to Not Implemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Through the same setter, NotImplemented makes calls to members of this type that
            // have no detour fail instead of running the real code. This shows when a test relies
            // on a getter it never set.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Provides shims that apply to all instances.</summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Birthday()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string> BirthdayGet
            {
                [ShimMethod("get_Birthday", 20)]
                set
                {
                    // Here the delegate already takes the AddressBookParsedResult as its first
                    // parameter, so it is passed as is, with no Uncurrify. The null instance
                    // applies it to every object, and the delegate can use that argument to return
                    // a different birthday for each object.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Birthday", typeof(string));
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Addresses()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> AddressesGet
            {
                [ShimMethod("get_Addresses", 20)]
                set
                {
                    // The null instance in place of base.Instance is what makes this an
                    // all-instances detour. The type arguments match the per-instance AddressesGet
                    // above.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Addresses", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_AddressTypes()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> AddressTypesGet
            {
                [ShimMethod("get_AddressTypes", 20)]
                set
                {
                    // The receiving object comes in as the delegate's first argument, which lets
                    // one delegate serve every instance while still telling them apart.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_AddressTypes", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_EmailTypes()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> EmailTypesGet
            {
                [ShimMethod("get_EmailTypes", 20)]
                set
                {
                    // The return type is again string[] from MakeArrayType(), which matches the
                    // declared type of get_EmailTypes.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_EmailTypes", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Emails()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> EmailsGet
            {
                [ShimMethod("get_Emails", 20)]
                set
                {
                    // A delegate set here affects every AddressBookParsedResult read within the
                    // shims context, including objects created inside the code under test.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Emails", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Geo()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> GeoGet
            {
                [ShimMethod("get_Geo", 20)]
                set
                {
                    // Geo is registered as an array-returning getter here as well, keeping it in
                    // line with the per-instance GeoGet.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Geo", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_InstantMessenger()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string> InstantMessengerGet
            {
                [ShimMethod("get_InstantMessenger", 20)]
                set
                {
                    // This getter returns a single string, so typeof(string) is passed without
                    // MakeArrayType().
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_InstantMessenger", typeof(string));
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Names()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> NamesGet
            {
                [ShimMethod("get_Names", 20)]
                set
                {
                    // This follows the same type-wide pattern. The delegate gets each object being
                    // read and returns that object's names array.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Names", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Nicknames()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> NicknamesGet
            {
                [ShimMethod("get_Nicknames", 20)]
                set
                {
                    // The only difference from NamesGet is the member name passed to the runtime,
                    // get_Nicknames.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Nicknames", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Note()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string> NoteGet
            {
                [ShimMethod("get_Note", 20)]
                set
                {
                    // Note is registered with a single-string return type, matching the
                    // Func<AddressBookParsedResult, string> delegate.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Note", typeof(string));
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Org()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string> OrgGet
            {
                [ShimMethod("get_Org", 20)]
                set
                {
                    // The null instance means every object's Org reads go to this delegate while
                    // it is registered.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Org", typeof(string));
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_PhoneNumbers()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> PhoneNumbersGet
            {
                [ShimMethod("get_PhoneNumbers", 20)]
                set
                {
                    // The return type here, string[], has to agree with the delegate's second type
                    // argument and with the getter's declared type.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_PhoneNumbers", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_PhoneTypes()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> PhoneTypesGet
            {
                [ShimMethod("get_PhoneTypes", 20)]
                set
                {
                    // PhoneTypes is detoured on its own here as well, so any agreement with
                    // PhoneNumbersGet is up to the delegates a test supplies.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_PhoneTypes", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Pronunciation()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string> PronunciationGet
            {
                [ShimMethod("get_Pronunciation", 20)]
                set
                {
                    // Pronunciation is a single-string getter and is registered like Note, Org and
                    // Title.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Pronunciation", typeof(string));
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_Title()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string> TitleGet
            {
                [ShimMethod("get_Title", 20)]
                set
                {
                    // The delegate receives each object whose Title is read, so it can return
                    // values based on that object.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_Title", typeof(string));
                }
            }

            /// <summary>
            /// Sets the stub of AddressBookParsedResult.get_URLs()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string[]> URLsGet
            {
                [ShimMethod("get_URLs", 20)]
                set
                {
                    // This is the type-wide counterpart of URLsGet, registered with a null
                    // instance and an array return type.
                    ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "get_URLs", typeof(string).MakeArrayType());
                }
            }

            /// <summary>
            /// Sets the stub of ParsedResult.getDisplayResult()
            /// </summary>
            public static FakesDelegates.Func<AddressBookParsedResult, string> getDisplayResult
            {
                [ShimMethod("getDisplayResult", 36)]
                set
                {
                    // This mirrors the per-instance getDisplayResult: the same non-public
                    // registration, but with a null instance, so it replaces the method for every
                    // AddressBookParsedResult. Because the delegate already takes the object, no
                    // Uncurrify is needed.
                    ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(AddressBookParsedResult), null, "getDisplayResult", typeof(string));
                }
            }
        }
    }
}
