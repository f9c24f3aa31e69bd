/*
 * Lets tests replace members of CalendarParsedResult with delegates. Each property setter passes
 * ShimRuntime a delegate together with the member's metadata name, return type and parameter
 * types, and the runtime then sends calls of that member to the delegate. The per-object setters
 * bind the detour to the one object held by the shim (base.Instance). The static setters and those
 * in AllInstances bind it with a null target, so it covers every object of the type. Behavior
 * decides what happens for members left unset, and no detour takes effect outside an active
 * ShimsContext.
 */
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// The attributes hide this class from the debugger and tie it to CalendarParsedResult;
    /// ShimBase&lt;T&gt; supplies the Instance that the per-object setters below register against.
    /// </summary>
    [DebuggerDisplay("Shim de CalendarParsedResult")]
    [DebuggerNonUserCode]
    [ShimClass(typeof(CalendarParsedResult))]
    public class ShimCalendarParsedResult : ShimBase<CalendarParsedResult>
    {
        /// <summary>
        /// Leaves Instance to whatever ShimBase provides by default; use the other constructor to
        /// detour calls on an object the test already holds.
        /// </summary>
        public ShimCalendarParsedResult()
        {
        }

        /// <summary>
        /// Wraps an existing object, so that setting SummaryGet, for example, changes what Summary
        /// returns for that object only while other CalendarParsedResult objects keep their own
        /// behaviour.
        /// </summary>
        public ShimCalendarParsedResult(CalendarParsedResult instance) : base(instance)
        {
        }

        /// <summary>
        /// Shorthand for setting Behavior to CurrentProxy, under which members with no delegate
        /// assigned run the real CalendarParsedResult code.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Shorthand for the NotImplemented behaviour, under which a call to any member with no
        /// delegate assigned throws, so unintended calls show up in a test.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Write-only, and attached to the type rather than to this shim's Instance, so it affects
        /// every CalendarParsedResult object.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(CalendarParsedResult), value);
            }
        }

        /// <summary>
        /// Detours the public ten-argument constructor for every new object because the target is
        /// null. The delegate receives the object being built first, then the arguments in
        /// declaration order. The Type[] below must list them in that same order or no constructor
        /// matches.
        /// </summary>
        public static FakesDelegates.Action<CalendarParsedResult, string, string, string, string, string, string, string[], string, double, double> ConstructorStringStringStringStringStringStringStringArrayStringDoubleDouble
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,".ctor",typeof(void), new System.Type[]
				{
					typeof(string),
					typeof(string),
					typeof(string),
					typeof(string),
					typeof(string),
					typeof(string),
					typeof(string[]),
					typeof(string),
					typeof(double),
					typeof(double)
				});
            }
        }

        /// <summary>
        /// Replaces the type initializer, registered as non-public static with no parameters; the
        /// delegate has no instance argument because .cctor has no receiver.
        /// </summary>
        public static FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic((System.Delegate) value, typeof(CalendarParsedResult), ".cctor",typeof(void), new System.Type[0]);
            }
        }

        /// <summary>
        /// Each per-object getter follows one pattern. The delegate takes no receiver, Uncurrify
        /// adapts it to the receiver-first shape that AllInstances uses, and base.Instance limits
        /// the detour to the wrapped object. The string must be the getter's metadata name, and the
        /// Type must be its exact return type.
        /// </summary>
        public FakesDelegates.Func<string[]> AttendeesGet
        {
            [ShimMethod("get_Attendees", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, string[]>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_Attendees",typeof(string[]), new System.Type[0]);
            }
        }

        public FakesDelegates.Func<string> DescriptionGet
        {
            [ShimMethod("get_Description", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, string>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_Description",typeof(string), new System.Type[0]);
            }
        }

        /// <summary>
        /// End is nullable, so the registered return type is Nullable&lt;DateTime&gt;;
        /// typeof(DateTime) here would not match the getter's signature.
        /// </summary>
        public FakesDelegates.Func<System.Nullable<System.DateTime>> EndGet
        {
            [ShimMethod("get_End", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, System.Nullable<System.DateTime>>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_End",typeof(System.Nullable<System.DateTime>), new System.Type[0]);
            }
        }

        public FakesDelegates.Func<double> LatitudeGet
        {
            [ShimMethod("get_Latitude", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, double>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_Latitude",typeof(double), new System.Type[0]);
            }
        }

        public FakesDelegates.Func<string> LocationGet
        {
            [ShimMethod("get_Location", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, string>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_Location",typeof(string), new System.Type[0]);
            }
        }

        public FakesDelegates.Func<double> LongitudeGet
        {
            [ShimMethod("get_Longitude", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, double>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_Longitude",typeof(double), new System.Type[0]);
            }
        }

        public FakesDelegates.Func<string> OrganizerGet
        {
            [ShimMethod("get_Organizer", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, string>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_Organizer",typeof(string), new System.Type[0]);
            }
        }

        public FakesDelegates.Func<System.DateTime> StartGet
        {
            [ShimMethod("get_Start", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, System.DateTime>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_Start",typeof(System.DateTime), new System.Type[0]);
            }
        }

        public FakesDelegates.Func<string> SummaryGet
        {
            [ShimMethod("get_Summary", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, string>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_Summary",typeof(string), new System.Type[0]);
            }
        }

        public FakesDelegates.Func<bool> isEndAllDayGet
        {
            [ShimMethod("get_isEndAllDay", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, bool>(), typeof(CalendarParsedResult), (object) base.Instance ,"get_isEndAllDay",typeof(bool), new System.Type[0]);
            }
        }

        /// <summary>
        /// Unlike isEndAllDay, this targets a member whose metadata name is isStartAllDay with no
        /// get_ prefix, so it detours a parameterless method rather than a property getter, and the
        /// shim property's name has no Get suffix.
        /// </summary>
        public FakesDelegates.Func<bool> isStartAllDay
        {
            [ShimMethod("isStartAllDay", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((System.Delegate) value.Uncurrify<CalendarParsedResult, bool>(), typeof(CalendarParsedResult), (object) base.Instance ,"isStartAllDay",typeof(bool), new System.Type[0]);
            }
        }

        /// <summary>
        /// Private static helpers go through SetShimNonPublicStatic paired with attribute value 40,
        /// and take the delegate as it is because there is no receiver to uncurry.
        /// </summary>
        public static FakesDelegates.Func<string> buildDateFormat
        {
            [ShimMethod("buildDateFormat", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic((System.Delegate) value, typeof(CalendarParsedResult), "buildDateFormat", typeof(string), new System.Type[0]);
            }
        }

        public static FakesDelegates.Func<string> buildDateTimeFormat
        {
            [ShimMethod("buildDateTimeFormat", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic((System.Delegate) value, typeof(CalendarParsedResult), "buildDateTimeFormat", typeof(string), new System.Type[0]);
            }
        }

        /// <summary>
        /// The name format alone does not pick an overload, so the Type[] of bool then
        /// Nullable&lt;DateTime&gt; selects the one this delegate replaces; the property name
        /// spells out those parameter types.
        /// </summary>
        public static FakesDelegates.Func<bool, System.Nullable<System.DateTime>, string> formatBooleanNullableOfDateTime
        {
            [ShimMethod("format", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic((System.Delegate) value, typeof(CalendarParsedResult), "format", typeof(string), new System.Type[]
				{
					typeof(bool),
					typeof(System.Nullable<System.DateTime>)
				});
            }
        }

        /// <summary>
        /// Detours parseDate(string) for all callers: the delegate gets the raw text passed in, and
        /// its DateTime replaces the parsed value.
        /// </summary>
        public static FakesDelegates.Func<string, System.DateTime> parseDateString
        {
            [ShimMethod("parseDate", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic((System.Delegate) value, typeof(CalendarParsedResult), "parseDate", typeof(System.DateTime), new System.Type[]
				{
					typeof(string)
				});
            }
        }

        /// <summary>
        /// The same for parseDurationMS(string), whose replacement returns the duration as a long.
        /// </summary>
        public static FakesDelegates.Func<string, long> parseDurationMSString
        {
            [ShimMethod("parseDurationMS", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic((System.Delegate) value, typeof(CalendarParsedResult), "parseDurationMS", typeof(long), new System.Type[]
				{
					typeof(string)
				});
            }
        }

		/// <summary>
		/// Type-wide counterparts of the per-object getters. Each delegate takes the
		/// CalendarParsedResult being called as its first argument and is registered with a null
		/// target, so it also applies to objects created inside the code under test.
		/// </summary>
		public static class AllInstances
		{
			public static FakesDelegates.Func<CalendarParsedResult, string[]> AttendeesGet
			{
				[ShimMethod("get_Attendees", 20)]
				set
				{
					// No Uncurrify here, because the delegate already has the receiver-first
					// shape.
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_Attendees",typeof(string[]), new System.Type[0]);
				}
			}

			public static FakesDelegates.Func<CalendarParsedResult, string> DescriptionGet
			{
				[ShimMethod("get_Description", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_Description",typeof(string), new System.Type[0]);
				}
			}

			public static FakesDelegates.Func<CalendarParsedResult, System.Nullable<System.DateTime>> EndGet
			{
				[ShimMethod("get_End", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_End",typeof(System.Nullable<System.DateTime>), new System.Type[0]);
				}
			}

			public static FakesDelegates.Func<CalendarParsedResult, double> LatitudeGet
			{
				[ShimMethod("get_Latitude", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_Latitude",typeof(double), new System.Type[0]);
				}
			}

			public static FakesDelegates.Func<CalendarParsedResult, string> LocationGet
			{
				[ShimMethod("get_Location", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_Location",typeof(string), new System.Type[0]);
				}
			}

			public static FakesDelegates.Func<CalendarParsedResult, double> LongitudeGet
			{
				[ShimMethod("get_Longitude", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_Longitude",typeof(double), new System.Type[0]);
				}
			}

			public static FakesDelegates.Func<CalendarParsedResult, string> OrganizerGet
			{
				[ShimMethod("get_Organizer", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_Organizer",typeof(string), new System.Type[0]);
				}
			}

			public static FakesDelegates.Func<CalendarParsedResult, System.DateTime> StartGet
			{
				[ShimMethod("get_Start", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_Start",typeof(System.DateTime), new System.Type[0]);
				}
			}

			public static FakesDelegates.Func<CalendarParsedResult, string> SummaryGet
			{
				[ShimMethod("get_Summary", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_Summary",typeof(string), new System.Type[0]);
				}
			}

			public static FakesDelegates.Func<CalendarParsedResult, bool> isEndAllDayGet
			{
				[ShimMethod("get_isEndAllDay", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"get_isEndAllDay",typeof(bool), new System.Type[0]);
				}
			}

			/// <summary>
			/// Like the per-object isStartAllDay, this detours the method named isStartAllDay, not
			/// a get_ accessor.
			/// </summary>
			public static FakesDelegates.Func<CalendarParsedResult, bool> isStartAllDay
			{
				[ShimMethod("isStartAllDay", 20)]
				set
				{
					ShimRuntime.SetShimPublicInstance((System.Delegate) value, typeof(CalendarParsedResult), (object) null ,"isStartAllDay",typeof(bool), new System.Type[0]);
				}
			}

		}
	}
}
