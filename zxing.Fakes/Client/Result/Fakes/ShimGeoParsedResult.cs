using System;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Shim class for ZXing.Client.Result.GeoParsedResult
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.GeoParsedResult))]
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::System.Diagnostics.DebuggerDisplay("Shim de GeoParsedResult")]
    public class ShimGeoParsedResult : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Client.Result.GeoParsedResult>
    {
        /// <summary>
        /// This form passes no object to the base class, so the instance-level detours below apply
        /// to whatever Instance the base holds. Use the other constructor to target one existing
        /// result. Detours take effect only inside a ShimsContext.
        /// </summary>
        public ShimGeoParsedResult()
        {
        }


        /// <summary>
        /// Binds the shim to one existing GeoParsedResult. Every instance-level setter in this
        /// class then detours only that object, and other results keep their real behaviour.
        /// </summary>
        public ShimGeoParsedResult(global::ZXing.Client.Result.GeoParsedResult instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.get_Altitude. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<double> AltitudeGet
        {
            // The name string must be the compiled accessor name, get_Altitude, not the C#
            // property name Altitude. The runtime looks the method up by that string.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Altitude", 20)]
            set
            {
                // Uncurrify turns the parameterless Func<double> into a delegate that takes the
                // GeoParsedResult first. Passing Instance limits the detour to that one object.
                // The empty Type array and the double return type must match the real getter's
                // signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, double>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "get_Altitude", typeof(double), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.set_Altitude(Double).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<double> AltitudeSetDouble
        {
            // Setters pair flag 36 with the non-public registration, while property getters pair
            // 20 with the public one. Keep the flag and the registration call in step when editing
            // a member.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Altitude", 36)]
            set
            {
                // The signature here is one double parameter and a void return. The runtime finds
                // the method by name plus signature, so both must mirror set_Altitude exactly.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, double>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "set_Altitude", typeof(void), new global::System.Type[] { typeof(double) });
            }
        }

        /// <summary>
        /// Sets current behavior to be used with all instances of the type GeoParsedResult.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy defers to whichever behaviour is current when an undetoured member is
            // called, rather than fixing one behaviour at this point.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Sets default behavior to be used with all instances of the type GeoParsedResult.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // After this, any member of any GeoParsedResult without a detour throws when called.
            // This makes calls a test forgot to set up show up at once.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Specifies how a shimmed constructor of type GeoParsedResult affects the shim during its execution.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only, so a test cannot read back the behaviour it attached.
            set
            {
                // Attaches to the type, not to Instance, so it reaches every GeoParsedResult and
                // not just the one bound to this shim.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.GeoParsedResult), value);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of the constructor GeoParsedResult(Double, Double, Double, String). For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.<br/> Signals that the constructor was invoked.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.GeoParsedResult, double, double, double, string> ConstructorDoubleDoubleDoubleString
        {
            // Static because no object exists before the constructor runs. The delegate receives
            // the object under construction as its first argument, followed by the constructor's
            // own arguments.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // Instance is null here. The Type array must keep the order double, double,
                // double, string; any other order names a different constructor signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, ".ctor", typeof(void), new global::System.Type[] { typeof(double), typeof(double), typeof(double), typeof(string) });
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.get_GeoURI. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> GeoURIGet
        {
            // This shims the property getter get_GeoURI. The separate getGeoURI member further
            // down is its own registration, so setting one leaves the other running real code.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_GeoURI", 20)]
            set
            {
                // Only string-returning getters share this shape. A Type array mismatch with
                // get_GeoURI would register against a signature the class does not have.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, string>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "get_GeoURI", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.set_GeoURI(String).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> GeoURISetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_GeoURI", 36)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, string>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "set_GeoURI", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.get_GoogleMapsURI. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> GoogleMapsURIGet
        {
            // get_GoogleMapsURI and getGoogleMapsURI are registered separately. A test that stubs
            // only one may still see real output through the other.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_GoogleMapsURI", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, string>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "get_GoogleMapsURI", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.set_GoogleMapsURI(String).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> GoogleMapsURISetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_GoogleMapsURI", 36)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, string>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "set_GoogleMapsURI", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.get_Latitude. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<double> LatitudeGet
        {
            // Latitude, Longitude and Altitude each have their own registration. Shimming one
            // leaves the other two returning real values.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Latitude", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, double>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "get_Latitude", typeof(double), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.set_Latitude(Double).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<double> LatitudeSetDouble
        {
            // Non-public registration with one double parameter, matching set_Latitude.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Latitude", 36)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, double>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "set_Latitude", typeof(void), new global::System.Type[] { typeof(double) });
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.get_Longitude. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<double> LongitudeGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Longitude", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, double>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "get_Longitude", typeof(double), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.set_Longitude(Double).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<double> LongitudeSetDouble
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Longitude", 36)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, double>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "set_Longitude", typeof(void), new global::System.Type[] { typeof(double) });
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.get_Query. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> QueryGet
        {
            // The getter and setter for Query are independent detours. Stubbing QueryGet does not
            // stop set_Query from running its real body.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Query", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, string>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "get_Query", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.set_Query(String).
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> QuerySetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Query", 36)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, string>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "set_Query", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.getDisplayResult. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> getDisplayResult
        {
            // Unlike the property getters, this method uses flag 36 and the non-public
            // registration, the same pairing as the setters.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getDisplayResult", 36)]
            set
            {
                // Takes no arguments besides the bound instance, so the Type array stays empty.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, string>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "getDisplayResult", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.getGeoURI. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> getGeoURI
        {
            // This is a method distinct from the get_GeoURI accessor, with its own name string.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getGeoURI", 36)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, string>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "getGeoURI", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Gets or sets the shimmed behavior of method GeoParsedResult.getGoogleMapsURI. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> getGoogleMapsURI
        {
            // This is a method distinct from the get_GoogleMapsURI accessor, with its own name
            // string.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getGoogleMapsURI", 36)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Client.Result.GeoParsedResult, string>(value), typeof(global::ZXing.Client.Result.GeoParsedResult), Instance, "getGoogleMapsURI", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Shim class that represents all instances
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.get_Altitude. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.GeoParsedResult, double> AltitudeGet
            {
                // AllInstances delegates already take the GeoParsedResult as their first argument,
                // so no Uncurrify is needed.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Altitude", 20)]
                set
                {
                    // A null instance applies the detour to every GeoParsedResult, not to one
                    // bound object.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "get_Altitude", typeof(double), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.set_Altitude(Double).
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.GeoParsedResult, double> AltitudeSetDouble
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Altitude", 36)]
                set
                {
                    // Same signature rule as the per-instance setter: one double parameter and a
                    // void return.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "set_Altitude", typeof(void), new global::System.Type[] { typeof(double) });
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.get_GeoURI. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.GeoParsedResult, string> GeoURIGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_GeoURI", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "get_GeoURI", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.set_GeoURI(String).
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.GeoParsedResult, string> GeoURISetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_GeoURI", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "set_GeoURI", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.get_GoogleMapsURI. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.GeoParsedResult, string> GoogleMapsURIGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_GoogleMapsURI", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "get_GoogleMapsURI", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.set_GoogleMapsURI(String).
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.GeoParsedResult, string> GoogleMapsURISetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_GoogleMapsURI", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "set_GoogleMapsURI", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.get_Latitude. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.GeoParsedResult, double> LatitudeGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Latitude", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "get_Latitude", typeof(double), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.set_Latitude(Double).
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.GeoParsedResult, double> LatitudeSetDouble
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Latitude", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "set_Latitude", typeof(void), new global::System.Type[] { typeof(double) });
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.get_Longitude. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.GeoParsedResult, double> LongitudeGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Longitude", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "get_Longitude", typeof(double), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.set_Longitude(Double).
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.GeoParsedResult, double> LongitudeSetDouble
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Longitude", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "set_Longitude", typeof(void), new global::System.Type[] { typeof(double) });
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.get_Query. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.GeoParsedResult, string> QueryGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Query", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "get_Query", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.set_Query(String).
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.GeoParsedResult, string> QuerySetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Query", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "set_Query", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.getDisplayResult. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.GeoParsedResult, string> getDisplayResult
            {
                // Keeps the flag 36 and non-public pairing of the per-instance getDisplayResult
                // registration.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getDisplayResult", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "getDisplayResult", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.getGeoURI. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.GeoParsedResult, string> getGeoURI
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getGeoURI", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "getGeoURI", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Gets or sets the shimmed behavior of method GeoParsedResult.getGoogleMapsURI. For reference types <i>null<i/> is returned if not overridden. For any other type a warning is generated to notify the developer to set default behavior.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.GeoParsedResult, string> getGoogleMapsURI
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getGoogleMapsURI", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.GeoParsedResult), null, "getGoogleMapsURI", typeof(string), new global::System.Type[0]);
                }
            }
        }
    }
}
