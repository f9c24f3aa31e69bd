/*
 * Redirects members of ZXing.Common.DecodingOptions to delegates supplied by a test, through the
 * Microsoft Fakes shim runtime. Every property here is write-only. Assigning a delegate asks
 * ShimRuntime to use it as the body of one named accessor, event accessor, constructor or method,
 * which the runtime picks out by member name, return type and parameter types. Properties on
 * ShimDecodingOptions bind to the single object held in base.Instance and pass the delegate
 * through Uncurrify first. The nested AllInstances properties pass a null instance, so the detour
 * covers every object and the delegate receives that object explicitly. The static Behavior setter
 * controls members that have no delegate registered.
 */
namespace ZXing.Common.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Diagnostics;
    using System.Reflection;
    using System.Collections.Generic;
    
    
    /// <summary>Shim type for <see cref="T:ZXing.Common.DecodingOptions" /></summary>
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de DecodingOptions")]
    [ShimClass(typeof(global::ZXing.Common.DecodingOptions))]
    public class ShimDecodingOptions : ShimBase<global::ZXing.Common.DecodingOptions>
    {
        /// <summary>Initializes a new shim</summary>
        public ShimDecodingOptions()
        {
        }
        
        /// <summary>Initializes a new shim for the given instance</summary>
        public ShimDecodingOptions(global::ZXing.Common.DecodingOptions instance) : base(instance)
        {
        }
        
        /// <summary>Sets the shim behavior for the shimmed type.</summary>
        public static IShimBehavior Behavior
        {
            // Write-only, so a test cannot read back the behavior it attached. Because it is
            // static and keyed on typeof(DecodingOptions), it works at type level rather than on
            // the object a particular shim instance wraps.
            set
            {
                // The value handed to AttachToType governs members of DecodingOptions for which no
                // delegate has been registered; members that have a delegate keep it.
                ShimBehaviors.AttachToType(typeof(global::ZXing.Common.DecodingOptions), value);
            }
        }
        
        /// <summary>Sets the shim behavior to CurrentBehavior</summary>
        public static void BehaveAsCurrent()
        {
            // Same as assigning ShimBehaviors.CurrentProxy to Behavior, so it has the same
            // type-wide reach as the setter above.
            ShimDecodingOptions.Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the shim behavior to NotImplemented</summary>
        public static void BehaveAsNotImplemented()
        {
            // After this call, a DecodingOptions member that has no delegate reports itself as not
            // implemented instead of reaching the real code. A test then fails at once if it
            // touches an accessor it did not plan to shim.
            ShimDecodingOptions.Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the constructor behaviour for shim <see cref="P:ZXing.Common.Fakes.ShimDecodingOptions.Constructor" /></summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions> Constructor
        {
            // Static and registered with a null instance, so the delegate stands in for the public
            // parameterless constructor of every DecodingOptions created while shims are active.
            // The delegate receives the new object as its only argument, and the real constructor
            // body does not run, so any setup it would perform is left to the delegate.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The empty Type array selects the parameterless constructor, and typeof(void) is
                // the return type the runtime matches for it. No Uncurrify step is needed because
                // the delegate already takes the instance as its argument.
                ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, ".ctor", typeof (void), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> CharacterSetGet
        {
            // The delegate is a parameterless Func<string>, so it cannot tell which object was
            // asked; the binding to base.Instance is what limits it to one object. Example: after
            // shim.CharacterSetGet = () => "UTF-8", shim.Instance.CharacterSet returns "UTF-8",
            // while other DecodingOptions objects are not affected by this assignment.
            [ShimMethod("get_CharacterSet", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Uncurrify turns the Func<string> into a delegate that also accepts the
                // DecodingOptions receiver as its first argument, which is the shape the runtime
                // uses for instance members. base.Instance names the one object that gets the
                // detour, and new Type[0] matches the getter's empty parameter list.
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.String>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "get_CharacterSet", typeof (string), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.CharacterSetSetString(System.String)" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.String> CharacterSetSetString
        {
            // The delegate receives the value being assigned and replaces the setter, so the
            // instance's real state stays as it was unless the delegate changes it. A later read
            // still goes to the real getter unless CharacterSetGet is shimmed as well.
            [ShimMethod("set_CharacterSet", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The parameter list {string} together with the void return type identifies
                // set_CharacterSet; a different Type array would describe a different signature.
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.String>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "set_CharacterSet", typeof (void), new Type[] {
                        typeof (string)});
            }
        }
        
        /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IDictionary<ZXing.DecodeHintType, System.Object>> HintsGet
        {
            // Whatever IDictionary<DecodeHintType, object> the delegate returns is what callers
            // receive as Hints. Since it is a reference, any entries a caller adds or removes
            // change the test's dictionary, not the instance's own hints.
            [ShimMethod("get_Hints", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The return type is given as the closed generic IDictionary<DecodeHintType,
                // object>, because the runtime matches the getter by this full signature.
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Collections.Generic.IDictionary<ZXing.DecodeHintType, System.Object>>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "get_Hints", typeof (System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.HintsSetIDictionaryOfDecodeHintTypeObject(System.Collections.Generic.IDictionary{ZXing.DecodeHintType,System.Object})" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Collections.Generic.IDictionary<ZXing.DecodeHintType, System.Object>> HintsSetIDictionaryOfDecodeHintTypeObject
        {
            // Unlike the other setters in this class, set_Hints is looked up with
            // BindingFlags.NonPublic. Code outside DecodingOptions therefore cannot assign Hints,
            // and this shim intercepts only writes made from inside the class.
            [ShimMethod("set_Hints", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // Uses SetShimNonPublicInstance, matching the NonPublic flag in the attribute
                // above; <.ctor>b__0 uses the same pairing.
                ShimRuntime.SetShimNonPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Collections.Generic.IDictionary<ZXing.DecodeHintType, System.Object>>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "set_Hints", typeof (void), new Type[] {
                        typeof (System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>)});
            }
        }
        
        /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IList<global::ZXing.BarcodeFormat>> PossibleFormatsGet
        {
            // Example: returning new List<BarcodeFormat> { BarcodeFormat.QR_CODE } makes this one
            // instance report a single allowed format. A null or empty list is passed unchanged to
            // whoever reads PossibleFormats, because the shim applies no check.
            [ShimMethod("get_PossibleFormats", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The return type is given as IList<BarcodeFormat>, the declared property type,
                // and not as any concrete list class.
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Collections.Generic.IList<global::ZXing.BarcodeFormat>>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "get_PossibleFormats", typeof (System.Collections.Generic.IList<ZXing.BarcodeFormat>), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.PossibleFormatsSetIListOfBarcodeFormat(System.Collections.Generic.IList{ZXing.BarcodeFormat})" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Collections.Generic.IList<global::ZXing.BarcodeFormat>> PossibleFormatsSetIListOfBarcodeFormat
        {
            // The delegate receives the exact IList<BarcodeFormat> a caller assigns. A test can
            // capture or inspect that list, and the real setter never stores it.
            [ShimMethod("set_PossibleFormats", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The single-entry Type array names the IList<BarcodeFormat> parameter, so this
                // setter is matched by the same interface type the getter returns.
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Collections.Generic.IList<global::ZXing.BarcodeFormat>>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "set_PossibleFormats", typeof (void), new Type[] {
                        typeof (System.Collections.Generic.IList<ZXing.BarcodeFormat>)});
            }
        }
        
        /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Boolean> PureBarcodeGet
        {
            // Boolean getters take a Func<bool> with no arguments. Its result goes to every reader
            // of PureBarcode on the bound instance, whatever value the real state holds.
            [ShimMethod("get_PureBarcode", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "get_PureBarcode", typeof (bool), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.PureBarcodeSetBoolean(System.Boolean)" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Boolean> PureBarcodeSetBoolean
        {
            // The Action<bool> runs once for each assignment, in order, so a test can count
            // writes. Assigning true twice calls the delegate twice, both times with true.
            [ShimMethod("set_PureBarcode", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "set_PureBarcode", typeof (void), new Type[] {
                        typeof (bool)});
            }
        }
        
        /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Boolean> ReturnCodabarStartEndGet
        {
            // ReturnCodabarStartEnd is matched by its accessor name "get_ReturnCodabarStartEnd"
            // together with the bool return type; the name string has to match the property
            // exactly.
            [ShimMethod("get_ReturnCodabarStartEnd", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "get_ReturnCodabarStartEnd", typeof (bool), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.ReturnCodabarStartEndSetBoolean(System.Boolean)" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Boolean> ReturnCodabarStartEndSetBoolean
        {
            // Registered separately from the getter. Shimming one accessor of a property leaves
            // the other one running its real code.
            [ShimMethod("set_ReturnCodabarStartEnd", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "set_ReturnCodabarStartEnd", typeof (void), new Type[] {
                        typeof (bool)});
            }
        }
        
        /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Boolean> TryHarderGet
        {
            // Shimming only the getter separates reads from writes. After TryHarder = false on the
            // bound instance, the delegate still decides what TryHarder returns, because the real
            // setter stores a value that the shimmed getter never looks at.
            [ShimMethod("get_TryHarder", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "get_TryHarder", typeof (bool), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.TryHarderSetBoolean(System.Boolean)" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Boolean> TryHarderSetBoolean
        {
            // Because the delegate replaces the setter, a shimmed TryHarder write does not reach
            // the instance unless the delegate forwards it.
            [ShimMethod("set_TryHarder", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "set_TryHarder", typeof (void), new Type[] {
                        typeof (bool)});
            }
        }
        
        /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Boolean> UseCode39ExtendedModeGet
        {
            // UseCode39ExtendedMode and UseCode39RelaxedExtendedMode are separate properties, each
            // with its own registrations. Shimming one leaves the other on its real code.
            [ShimMethod("get_UseCode39ExtendedMode", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "get_UseCode39ExtendedMode", typeof (bool), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.UseCode39ExtendedModeSetBoolean(System.Boolean)" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Boolean> UseCode39ExtendedModeSetBoolean
        {
            [ShimMethod("set_UseCode39ExtendedMode", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "set_UseCode39ExtendedMode", typeof (void), new Type[] {
                        typeof (bool)});
            }
        }
        
        /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Boolean> UseCode39RelaxedExtendedModeGet
        {
            // Getter for the second Code39 property; as with the other bool getters, the delegate
            // takes no arguments and returns the value reported for the bound instance.
            [ShimMethod("get_UseCode39RelaxedExtendedMode", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "get_UseCode39RelaxedExtendedMode", typeof (bool), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.UseCode39RelaxedExtendedModeSetBoolean(System.Boolean)" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Boolean> UseCode39RelaxedExtendedModeSetBoolean
        {
            // Setter counterpart, matched by the {bool} parameter list and the void return type.
            [ShimMethod("set_UseCode39RelaxedExtendedMode", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Boolean>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "set_UseCode39RelaxedExtendedMode", typeof (void), new Type[] {
                        typeof (bool)});
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.ValueChangedAddActionOfObjectEventArgs(System.Action{System.Object,System.EventArgs})" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Action<System.Object, System.EventArgs>> ValueChangedAddActionOfObjectEventArgs
        {
            // Replaces the add accessor of the ValueChanged event. The delegate receives each
            // Action<object, EventArgs> that a caller subscribes. Unless the delegate keeps the
            // handler itself, nothing is attached to the real event, so the instance will not
            // raise that handler.
            [ShimMethod("add_ValueChanged", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The single parameter type is Action<object, EventArgs>, the event's delegate
                // type, rather than EventHandler.
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Action<System.Object, System.EventArgs>>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "add_ValueChanged", typeof (void), new Type[] {
                        typeof (System.Action<System.Object, System.EventArgs>)});
            }
        }
        
        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.ValueChangedRemoveActionOfObjectEventArgs(System.Action{System.Object,System.EventArgs})" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Action<System.Object, System.EventArgs>> ValueChangedRemoveActionOfObjectEventArgs
        {
            // The remove accessor is registered separately from add. If only add is shimmed, a
            // later unsubscribe runs the real remove for a handler that was never attached.
            [ShimMethod("remove_ValueChanged", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Action<System.Object, System.EventArgs>>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "remove_ValueChanged", typeof (void), new Type[] {
                        typeof (System.Action<System.Object, System.EventArgs>)});
            }
        }

        /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions._ctorb__0ObjectEventArgs(System.Object,System.EventArgs)" /></summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Object, System.EventArgs> _ctorb__0ObjectEventArgs
        {
            // <.ctor>b__0 is a non-public instance method of DecodingOptions that takes (object,
            // EventArgs), the same parameter shape as a ValueChanged handler. Its name goes to the
            // runtime exactly as written, angle brackets included.
            [ShimMethod("<.ctor>b__0", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // Uncurrify with three type arguments produces a delegate that takes the
                // DecodingOptions receiver, then the object and EventArgs values.
                ShimRuntime.SetShimNonPublicInstance(((Delegate)(FakesExtensions.Uncurrify<global::ZXing.Common.DecodingOptions, System.Object, System.EventArgs>(value))), typeof (global::ZXing.Common.DecodingOptions), ((object)(base.Instance)), "<.ctor>b__0", typeof (void), new Type[] {
                        typeof (object),
                        typeof (System.EventArgs)});
            }
        }
        
        /// <summary>Type for <see cref="T:ZXing.Common.DecodingOptions" /></summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DecodingOptions, System.String> CharacterSetGet
            {
                // AllInstances properties are static and pass null as the instance, so one
                // assignment covers every DecodingOptions object, and the delegate's first
                // parameter is the object being called. Example: CharacterSetGet = o =>
                // o.TryHarder ? "A" : "B" lets each object answer from its own state.
                [ShimMethod("get_CharacterSet", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // No Uncurrify step here, because the delegate already takes the receiver
                    // first. It is cast to Delegate and registered as it is.
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "get_CharacterSet", typeof (string), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.CharacterSetSetString(ZXing.Common.DecodingOptions,System.String)" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.String> CharacterSetSetString
            {
                [ShimMethod("set_CharacterSet", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The delegate gets both the target object and the assigned string, so one
                    // type-wide shim can record which object received which value.
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "set_CharacterSet", typeof (void), new Type[] {
                            typeof (string)});
                }
            }
            
            /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DecodingOptions, System.Collections.Generic.IDictionary<ZXing.DecodeHintType, System.Object>> HintsGet
            {
                [ShimMethod("get_Hints", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The return type matches the per-instance HintsGet registration, so both
                    // forms describe the same getter.
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "get_Hints", typeof (System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.HintsSetIDictionaryOfDecodeHintTypeObject(ZXing.Common.DecodingOptions,System.Collections.Generic.IDictionary{ZXing.DecodeHintType,System.Object})" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Collections.Generic.IDictionary<ZXing.DecodeHintType, System.Object>> HintsSetIDictionaryOfDecodeHintTypeObject
            {
                // Type-wide counterpart of the non-public Hints setter. It covers writes made
                // inside DecodingOptions on any object.
                [ShimMethod("set_Hints", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // Like the per-instance form, it is registered through
                    // SetShimNonPublicInstance, here with a null instance.
                    ShimRuntime.SetShimNonPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "set_Hints", typeof (void), new Type[] {
                            typeof (System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>)});
                }
            }
            
            /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DecodingOptions, System.Collections.Generic.IList<global::ZXing.BarcodeFormat>> PossibleFormatsGet
            {
                // If both this and the per-instance PossibleFormatsGet are set, the code records
                // two registrations, one with a null instance and one with base.Instance. The shim
                // runtime decides which of them answers for the bound object.
                [ShimMethod("get_PossibleFormats", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "get_PossibleFormats", typeof (System.Collections.Generic.IList<ZXing.BarcodeFormat>), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.PossibleFormatsSetIListOfBarcodeFormat(ZXing.Common.DecodingOptions,System.Collections.Generic.IList{ZXing.BarcodeFormat})" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Collections.Generic.IList<global::ZXing.BarcodeFormat>> PossibleFormatsSetIListOfBarcodeFormat
            {
                [ShimMethod("set_PossibleFormats", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "set_PossibleFormats", typeof (void), new Type[] {
                            typeof (System.Collections.Generic.IList<ZXing.BarcodeFormat>)});
                }
            }
            
            /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DecodingOptions, System.Boolean> PureBarcodeGet
            {
                [ShimMethod("get_PureBarcode", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Type-wide bool getter shims also cover DecodingOptions objects created after
                    // the assignment, because the registration is keyed by type and member rather
                    // than by object.
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "get_PureBarcode", typeof (bool), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.PureBarcodeSetBoolean(ZXing.Common.DecodingOptions,System.Boolean)" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Boolean> PureBarcodeSetBoolean
            {
                [ShimMethod("set_PureBarcode", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The delegate receives (DecodingOptions, bool), so a type-wide write shim can
                    // tell apart assignments made on different objects.
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "set_PureBarcode", typeof (void), new Type[] {
                            typeof (bool)});
                }
            }
            
            /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DecodingOptions, System.Boolean> ReturnCodabarStartEndGet
            {
                [ShimMethod("get_ReturnCodabarStartEnd", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "get_ReturnCodabarStartEnd", typeof (bool), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.ReturnCodabarStartEndSetBoolean(ZXing.Common.DecodingOptions,System.Boolean)" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Boolean> ReturnCodabarStartEndSetBoolean
            {
                [ShimMethod("set_ReturnCodabarStartEnd", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "set_ReturnCodabarStartEnd", typeof (void), new Type[] {
                            typeof (bool)});
                }
            }
            
            /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DecodingOptions, System.Boolean> TryHarderGet
            {
                [ShimMethod("get_TryHarder", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Example: TryHarderGet = o => true makes every DecodingOptions report
                    // TryHarder as true, including objects whose real setter last stored false.
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "get_TryHarder", typeof (bool), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.TryHarderSetBoolean(ZXing.Common.DecodingOptions,System.Boolean)" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Boolean> TryHarderSetBoolean
            {
                [ShimMethod("set_TryHarder", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "set_TryHarder", typeof (void), new Type[] {
                            typeof (bool)});
                }
            }
            
            /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DecodingOptions, System.Boolean> UseCode39ExtendedModeGet
            {
                [ShimMethod("get_UseCode39ExtendedMode", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "get_UseCode39ExtendedMode", typeof (bool), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.UseCode39ExtendedModeSetBoolean(ZXing.Common.DecodingOptions,System.Boolean)" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Boolean> UseCode39ExtendedModeSetBoolean
            {
                [ShimMethod("set_UseCode39ExtendedMode", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // As with the per-instance pair, this type-wide setter is independent of the
                    // type-wide getter above it.
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "set_UseCode39ExtendedMode", typeof (void), new Type[] {
                            typeof (bool)});
                }
            }
            
            /// <summary>Sets the shim for property getter <see cref="T:ZXing.Common.DecodingOptions" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DecodingOptions, System.Boolean> UseCode39RelaxedExtendedModeGet
            {
                [ShimMethod("get_UseCode39RelaxedExtendedMode", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "get_UseCode39RelaxedExtendedMode", typeof (bool), new Type[0]);
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.UseCode39RelaxedExtendedModeSetBoolean(ZXing.Common.DecodingOptions,System.Boolean)" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Boolean> UseCode39RelaxedExtendedModeSetBoolean
            {
                [ShimMethod("set_UseCode39RelaxedExtendedMode", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "set_UseCode39RelaxedExtendedMode", typeof (void), new Type[] {
                            typeof (bool)});
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.ValueChangedAddActionOfObjectEventArgs(ZXing.Common.DecodingOptions,System.Action{System.Object,System.EventArgs})" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Action<System.Object, System.EventArgs>> ValueChangedAddActionOfObjectEventArgs
            {
                // A type-wide add_ValueChanged shim intercepts subscriptions on every instance.
                // The delegate gets both the object subscribed to and the handler, so a test can
                // keep a record for each object.
                [ShimMethod("add_ValueChanged", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "add_ValueChanged", typeof (void), new Type[] {
                            typeof (System.Action<System.Object, System.EventArgs>)});
                }
            }
            
            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances.ValueChangedRemoveActionOfObjectEventArgs(ZXing.Common.DecodingOptions,System.Action{System.Object,System.EventArgs})" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Action<System.Object, System.EventArgs>> ValueChangedRemoveActionOfObjectEventArgs
            {
                [ShimMethod("remove_ValueChanged", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Type-wide remove accessor; it receives the object and the handler being
                    // removed, registered separately from the add shim.
                    ShimRuntime.SetShimPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "remove_ValueChanged", typeof (void), new Type[] {
                            typeof (System.Action<System.Object, System.EventArgs>)});
                }
            }

            /// <summary>Sets the shim for method <see cref="M:ZXing.Common.Fakes.ShimDecodingOptions.AllInstances._ctorb__0ObjectEventArgs(ZXing.Common.DecodingOptions,System.Object,System.EventArgs)" /></summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions, System.Object, System.EventArgs> _ctorb__0ObjectEventArgs
            {
                // Type-wide version of the <.ctor>b__0 detour. The delegate takes the
                // DecodingOptions receiver, then the object and EventArgs arguments, and it is
                // registered as non-public like set_Hints.
                [ShimMethod("<.ctor>b__0", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(((Delegate)(value)), typeof (global::ZXing.Common.DecodingOptions), null, "<.ctor>b__0", typeof (void), new Type[] {
                            typeof (object),
                            typeof (System.EventArgs)});
                }
            }
        }
    }
}
