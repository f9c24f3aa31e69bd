/*
 * Lets tests replace members of EmailAddressParsedResult with delegates through ShimRuntime, in
 * the same two forms: per-object setters bound to the wrapped Instance, and AllInstances or static
 * setters bound with a null target to every object. Getters are registered as public instance
 * members, while the constructor and the property setters are registered as non-public. Each
 * delegate property must therefore use the registration call, and the attribute value, that
 * matches the member's real visibility.
 */
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// ShimClass ties this class to EmailAddressParsedResult; the Instance from ShimBase&lt;T&gt;
    /// is the object the per-object setters below bind to.
    /// </summary>
    [DebuggerDisplay("Shim de EmailAddressParsedResult")]
    [DebuggerNonUserCode]
    [ShimClass(typeof(EmailAddressParsedResult))]
    public class ShimEmailAddressParsedResult : ShimBase<EmailAddressParsedResult>
    {
        public ShimEmailAddressParsedResult()
        {
        }

        /// <summary>
        /// Wraps an existing object, so that its Body, EmailAddress, MailtoURI and Subject
        /// accessors can be detoured without affecting other objects.
        /// </summary>
        public ShimEmailAddressParsedResult(EmailAddressParsedResult instance) : base(instance)
        {
        }

        /// <summary>
        /// Members without a delegate then run the real EmailAddressParsedResult code.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Members without a delegate then throw instead of running real code.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Attaches to the type, so it applies to every EmailAddressParsedResult and not only to
        /// Instance.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(EmailAddressParsedResult), value);
            }
        }

        /// <summary>
        /// The four-string constructor is non-public, hence SetShimNonPublicInstance paired with
        /// attribute value 36. The null target makes the detour apply to every object built through
        /// it. The delegate receives that object first, then the four strings in declaration order.
        /// </summary>
        public static FakesDelegates.Action<EmailAddressParsedResult, string, string, string, string> ConstructorStringStringStringString
        {
            [ShimMethod(".ctor", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance((System.Delegate) value, typeof(EmailAddressParsedResult), (object) null ,".ctor",typeof(void), new System.Type[]
				{
					typeof(string),
					typeof(string),
					typeof(string),
					typeof(string)
				});
            }
        }

        public FakesDelegates.Func<string> BodyGet
        {
            [ShimMethod("get_Body", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<EmailAddressParsedResult, string>(), typeof(EmailAddressParsedResult), (object) base.Instance ,"get_Body",typeof(string), new System.Type[0]);
            }
        }

        /// <summary>
        /// The setters are non-public, so they use SetShimNonPublicInstance with 36, while the
        /// matching getter above uses the public call with 20. The delegate takes the new value,
        /// Uncurrify adds the receiver in front, and the registered return type is void.
        /// </summary>
        public FakesDelegates.Action<string> BodySetString
        {
            [ShimMethod("set_Body", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance((System.Delegate) value.Uncurrify<EmailAddressParsedResult, string>(), typeof(EmailAddressParsedResult), (object) base.Instance ,"set_Body",typeof(void), new System.Type[]
				{
					typeof(string)
				});
            }
        }

        public FakesDelegates.Func<string> EmailAddressGet
        {
            [ShimMethod("get_EmailAddress", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<EmailAddressParsedResult, string>(), typeof(EmailAddressParsedResult), (object) base.Instance ,"get_EmailAddress",typeof(string), new System.Type[0]);
            }
        }

        public FakesDelegates.Action<string> EmailAddressSetString
        {
            [ShimMethod("set_EmailAddress", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance((System.Delegate) value.Uncurrify<EmailAddressParsedResult, string>(), typeof(EmailAddressParsedResult), (object) base.Instance ,"set_EmailAddress",typeof(void), new System.Type[]
				{
					typeof(string)
				});
            }
        }

        public FakesDelegates.Func<string> MailtoURIGet
        {
            [ShimMethod("get_MailtoURI", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<EmailAddressParsedResult, string>(), typeof(EmailAddressParsedResult), (object) base.Instance ,"get_MailtoURI",typeof(string), new System.Type[0]);
            }
        }

        public FakesDelegates.Action<string> MailtoURISetString
        {
            [ShimMethod("set_MailtoURI", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance((System.Delegate) value.Uncurrify<EmailAddressParsedResult, string>(), typeof(EmailAddressParsedResult), (object) base.Instance ,"set_MailtoURI",typeof(void), new System.Type[]
				{
					typeof(string)
				});
            }
        }

        public FakesDelegates.Func<string> SubjectGet
        {
            [ShimMethod("get_Subject", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<EmailAddressParsedResult, string>(), typeof(EmailAddressParsedResult), (object) base.Instance ,"get_Subject",typeof(string), new System.Type[0]);
            }
        }

        public FakesDelegates.Action<string> SubjectSetString
        {
            [ShimMethod("set_Subject", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance((System.Delegate) value.Uncurrify<EmailAddressParsedResult, string>(), typeof(EmailAddressParsedResult), (object) base.Instance ,"set_Subject",typeof(void), new System.Type[]
				{
					typeof(string)
				});
            }
        }

		/// <summary>
		/// Type-wide forms: every delegate takes the EmailAddressParsedResult being called as its
		/// first argument and is registered with a null target, so no Uncurrify is needed.
		/// </summary>
		public static class AllInstances
		{
			public static FakesDelegates.Func<EmailAddressParsedResult, string> BodyGet
			{
				[ShimMethod("get_Body", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(EmailAddressParsedResult), (object) null ,"get_Body",typeof(string), new System.Type[0]);
				}
			}

			/// <summary>
			/// As in the per-object form, set_Body is registered as non-public with one string
			/// parameter and a void return; the delegate gets the receiver, then the value being
			/// assigned.
			/// </summary>
			public static FakesDelegates.Action<EmailAddressParsedResult, string> BodySetString
			{
				[ShimMethod("set_Body", 36)]
				set
				{
					ShimRuntime.SetShimNonPublicInstance((System.Delegate) value, typeof(EmailAddressParsedResult), (object) null ,"set_Body",typeof(void), new System.Type[]
					{
						typeof(string)
					});
				}
			}

			public static FakesDelegates.Func<EmailAddressParsedResult, string> EmailAddressGet
			{
				[ShimMethod("get_EmailAddress", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(EmailAddressParsedResult), (object) null ,"get_EmailAddress",typeof(string), new System.Type[0]);
				}
			}

			public static FakesDelegates.Action<EmailAddressParsedResult, string> EmailAddressSetString
			{
				[ShimMethod("set_EmailAddress", 36)]
				set
				{
					ShimRuntime.SetShimNonPublicInstance((System.Delegate) value, typeof(EmailAddressParsedResult), (object) null ,"set_EmailAddress",typeof(void), new System.Type[]
					{
						typeof(string)
					});
				}
			}

			public static FakesDelegates.Func<EmailAddressParsedResult, string> MailtoURIGet
			{
				[ShimMethod("get_MailtoURI", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(EmailAddressParsedResult), (object) null ,"get_MailtoURI",typeof(string), new System.Type[0]);
				}
			}

			public static FakesDelegates.Action<EmailAddressParsedResult, string> MailtoURISetString
			{
				[ShimMethod("set_MailtoURI", 36)]
				set
				{
					ShimRuntime.SetShimNonPublicInstance((System.Delegate) value, typeof(EmailAddressParsedResult), (object) null ,"set_MailtoURI",typeof(void), new System.Type[]
					{
						typeof(string)
					});
				}
			}

			public static FakesDelegates.Func<EmailAddressParsedResult, string> SubjectGet
			{
				[ShimMethod("get_Subject", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(EmailAddressParsedResult), (object) null ,"get_Subject",typeof(string), new System.Type[0]);
				}
			}

			public static FakesDelegates.Action<EmailAddressParsedResult, string> SubjectSetString
			{
				[ShimMethod("set_Subject", 36)]
				set
				{
					ShimRuntime.SetShimNonPublicInstance((System.Delegate) value, typeof(EmailAddressParsedResult), (object) null ,"set_Subject",typeof(void), new System.Type[]
					{
						typeof(string)
					});
				}
			}

		}
	}
}
