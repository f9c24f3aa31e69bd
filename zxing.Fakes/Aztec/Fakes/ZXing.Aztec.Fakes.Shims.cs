/*
 * Lets Microsoft Fakes tests replace the behavior of four Aztec types (encoding options, reader,
 * result metadata and writer) by registering delegates as detours for their property accessors,
 * methods and constructors. Each shim class derives from ShimBase over its target type.
 * Per-instance properties pass the wrapped Instance to ShimRuntime, so the detour affects only
 * that object. The nested AllInstances properties pass null, so the detour affects every object of
 * the type. Static Behavior setters choose what members without a detour do, and, as with any
 * Fakes shim, detours only take effect inside an active ShimsContext.
 */
namespace ZXing.Aztec.Fakes {
    
    
    /// <summary>Shim class for ZXing.Aztec.AztecEncodingOptions</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.AztecEncodingOptions))]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de AztecEncodingOptions")]
    public class ShimAztecEncodingOptions : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Aztec.AztecEncodingOptions> {
        
        /// <summary>Initializes a new instance</summary>
        public ShimAztecEncodingOptions() {
        }
        
        /// <summary>Initializes a new instance</summary>
        public ShimAztecEncodingOptions(global::ZXing.Aztec.AztecEncodingOptions instance) : 
                base(instance) {
        }
        
        /// <summary>Sets the current behavior to CurrentProxy</summary>
        public static void BehaveAsCurrent() {
            // CurrentProxy defers to whichever shim behavior is current at the moment a member
            // without a detour is called, so later changes to the global behavior still reach this
            // type.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the current behavior to NotImplemented</summary>
        public static void BehaveAsNotImplemented() {
            // With NotImplemented, calling any AztecEncodingOptions member that has no registered
            // detour throws instead of running the real code, which makes calls a test did not
            // plan for visible at once.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            // Write-only, and the value is attached to the target type rather than to this shim
            // object, so one assignment changes the fallback for every AztecEncodingOptions
            // instance in the running shim context.
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Aztec.AztecEncodingOptions), value);
            }
        }

        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Nullable<int>> ErrorCorrectionGet {
            // The second attribute argument is a BindingFlags value: 20 is Instance (4) plus
            // Public (16), which agrees with the SetShimPublicInstance call in the setter below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ErrorCorrection", 20)]
            set {
                // The test supplies a receiver-less Func; Uncurrify adapts it into one that also
                // takes the AztecEncodingOptions object as its first argument. Passing
                // this.Instance limits the detour to the wrapped object. The typeof list gives the
                // return type, nullable int, and no parameter types, which identifies the
                // parameterless getter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecEncodingOptions, global::System.Nullable<int>>(value), typeof(global::ZXing.Aztec.AztecEncodingOptions), this.Instance, "get_ErrorCorrection", typeof(global::System.Nullable<int>));
            }
        }

        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Nullable<int>> ErrorCorrectionSetNullableOfInt32 {
            // For a setter the type list is typeof(void) for the return followed by the single
            // Nullable<int> parameter. Registering an Action here replaces the assignment on the
            // wrapped object, so the real property keeps its previous value unless the delegate
            // stores it somewhere.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ErrorCorrection", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecEncodingOptions, global::System.Nullable<int>>(value), typeof(global::ZXing.Aztec.AztecEncodingOptions), this.Instance, "set_ErrorCorrection", typeof(void), typeof(global::System.Nullable<int>));
            }
        }

        /// <summary>Sets the shim of the constructor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecEncodingOptions> Constructor {
            // Constructor detours are static because no shim instance exists before construction.
            // The delegate receives the newly allocated AztecEncodingOptions as its only argument
            // and runs in place of the parameterless constructor body.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                // The instance argument is null, so the detour covers every parameterless
                // construction of the type, not one object; the type list holds only typeof(void)
                // because the constructor takes no parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecEncodingOptions), null, ".ctor", typeof(void));
            }
        }
        
        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Nullable<int>> LayersGet {
            // Same public-instance pattern as the ErrorCorrection getter, aimed at get_Layers;
            // because the return type is Nullable<int>, a detour may return null as well as a
            // number.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Layers", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecEncodingOptions, global::System.Nullable<int>>(value), typeof(global::ZXing.Aztec.AztecEncodingOptions), this.Instance, "get_Layers", typeof(global::System.Nullable<int>));
            }
        }

        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Nullable<int>> LayersSetNullableOfInt32 {
            // Replaces set_Layers on the wrapped object only; other AztecEncodingOptions instances
            // keep their real setter unless AllInstances.LayersSetNullableOfInt32 is also
            // assigned.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Layers", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecEncodingOptions, global::System.Nullable<int>>(value), typeof(global::ZXing.Aztec.AztecEncodingOptions), this.Instance, "set_Layers", typeof(void), typeof(global::System.Nullable<int>));
            }
        }
        
        /// <summary>Provides access to static and sealed fakes</summary>
        public static class AllInstances {
            /// <summary>
            /// Unlike the per-instance property, this delegate already takes the
            /// AztecEncodingOptions as its first parameter, so it is passed to the runtime
            /// unchanged with no Uncurrify step.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.AztecEncodingOptions, global::System.Nullable<int>> ErrorCorrectionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ErrorCorrection", 20)]
                set {
                    // A null instance argument makes the registration apply to every object of the
                    // type, and the delegate can tell objects apart through its first parameter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecEncodingOptions), null, "get_ErrorCorrection", typeof(global::System.Nullable<int>));
                }
            }

            /// <summary>
            /// The delegate receives the target object and the value being assigned, for example
            /// (options, 3) when code sets Layers to 3 elsewhere; the same holds for
            /// ErrorCorrection here.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecEncodingOptions, global::System.Nullable<int>> ErrorCorrectionSetNullableOfInt32 {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ErrorCorrection", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecEncodingOptions), null, "set_ErrorCorrection", typeof(void), typeof(global::System.Nullable<int>));
                }
            }

            /// <summary>
            /// All-instances getter detour for Layers; the delegate's result becomes the value
            /// every reader of the property sees.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.AztecEncodingOptions, global::System.Nullable<int>> LayersGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Layers", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecEncodingOptions), null, "get_Layers", typeof(global::System.Nullable<int>));
                }
            }

            /// <summary>
            /// All-instances setter detour for Layers, with the same void-return and
            /// Nullable&lt;int&gt; type list as the per-instance registration.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecEncodingOptions, global::System.Nullable<int>> LayersSetNullableOfInt32 {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Layers", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecEncodingOptions), null, "set_Layers", typeof(void), typeof(global::System.Nullable<int>));
                }
            }
        }
    }
    
    /// <summary>Shim class for ZXing.Aztec.AztecReader</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.AztecReader))]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de AztecReader")]
    public class ShimAztecReader : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Aztec.AztecReader> {
        
        /// <summary>Initializes a new instance</summary>
        public ShimAztecReader() {
        }
        
        /// <summary>Initializes a new instance</summary>
        public ShimAztecReader(global::ZXing.Aztec.AztecReader instance) : 
                base(instance) {
        }
        
        /// <summary>Sets the current behavior to CurrentProxy</summary>
        public static void BehaveAsCurrent() {
            // Sets the same kind of fallback as the encoding options shim, but each shim class
            // attaches it to its own target type, so the AztecReader behavior is independent of
            // the others.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the current behavior to NotImplemented</summary>
        public static void BehaveAsNotImplemented() {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            // Attaching by typeof(AztecReader) ties the behavior to the type, not to this shim
            // object, for the life of the shim context.
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Aztec.AztecReader), value);
            }
        }

        /// <summary>Binds the current shim to the specified target instance</summary>
        public ShimAztecReader Bind(global::ZXing.Reader target) {
            // Bind needs a receiver: a null target throws ArgumentNullException before anything is
            // registered with the shim runtime.
            if ((target == null)) {
                throw new global::System.ArgumentNullException("target");
            }
            // The generic arguments name the shimmed class, this shim type and the Reader
            // interface. The runtime attaches this shim's instance detours to that interface's
            // members as they are implemented on target.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.Aztec.AztecReader, ShimAztecReader, global::ZXing.Reader>(this, target);
            // Returning this lets a test chain Bind directly onto the shim it just created.
            return this;
        }

        /// <summary>Sets the shim of the constructor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecReader> Constructor {
            // Detour for the parameterless AztecReader constructor; it applies to every
            // construction because the instance argument is null.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecReader), null, ".ctor", typeof(void));
            }
        }
        
        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap {
            // Two decode overloads share the name "decode", so the name alone cannot pick one. The
            // parameter type list in the setter selects the overload that takes only a
            // BinaryBitmap.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
            set {
                // Arguments after the method name are the return type first (Result), then each
                // parameter type in order, here just BinaryBitmap; Uncurrify adds the AztecReader
                // receiver to the test's two-type Func.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecReader, global::ZXing.BinaryBitmap, global::ZXing.Result>(value), typeof(global::ZXing.Aztec.AztecReader), this.Instance, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap));
            }
        }

        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject {
            // The second decode overload adds an IDictionary of DecodeHintType to object, and that
            // extra entry in the type list keeps this registration apart from the
            // BinaryBitmap-only one above.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(value), typeof(global::ZXing.Aztec.AztecReader), this.Instance, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
            }
        }
        
        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset {
            // reset takes no arguments and returns void, so Uncurrify turns the parameterless
            // Action into an Action over AztecReader bound to the wrapped instance.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecReader>(value), typeof(global::ZXing.Aztec.AztecReader), this.Instance, "reset", typeof(void));
            }
        }
        
        /// <summary>Provides access to static and sealed fakes</summary>
        public static class AllInstances {
            /// <summary>
            /// All-instances form of the one-argument decode detour; the delegate gets the reader
            /// as its first argument, then the BinaryBitmap.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.AztecReader, global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecReader), null, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap));
                }
            }

            /// <summary>
            /// All-instances form of the hinted decode overload; the three-parameter Func maps
            /// reader, bitmap and hint dictionary in the order the type list gives them.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.AztecReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecReader), null, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
                }
            }

            /// <summary>
            /// All-instances reset detour; the Action receives the reader whose reset was called.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecReader> reset {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecReader), null, "reset", typeof(void));
                }
            }
        }
    }
    
    /// <summary>Shim class for ZXing.Aztec.AztecResultMetadata</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.AztecResultMetadata))]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de AztecResultMetadata")]
    public class ShimAztecResultMetadata : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Aztec.AztecResultMetadata> {
        
        /// <summary>Initializes a new instance</summary>
        public ShimAztecResultMetadata() {
        }
        
        /// <summary>Initializes a new instance</summary>
        public ShimAztecResultMetadata(global::ZXing.Aztec.AztecResultMetadata instance) : 
                base(instance) {
        }
        
        /// <summary>Sets the current behavior to CurrentProxy</summary>
        public static void BehaveAsCurrent() {
            // Fallback for AztecResultMetadata members without a detour, deferring to the current
            // global shim behavior.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the current behavior to NotImplemented</summary>
        public static void BehaveAsNotImplemented() {
            // After this, any AztecResultMetadata member without a detour throws when called.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            // Stored per type, so it covers every AztecResultMetadata object in the shim context.
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Aztec.AztecResultMetadata), value);
            }
        }

        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CompactGet {
            // get_Compact is public, so this uses flags 20 and the public-instance registration,
            // returning bool.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Compact", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecResultMetadata, bool>(value), typeof(global::ZXing.Aztec.AztecResultMetadata), this.Instance, "get_Compact", typeof(bool));
            }
        }

        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> CompactSetBoolean {
            // 36 is Instance (4) plus NonPublic (32): set_Compact is not public, so the setter
            // below goes through SetShimNonPublicInstance rather than the public call used for the
            // getter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Compact", 36)]
            set {
                // The non-public registration still takes this.Instance and the void-plus-bool
                // type list, so a test can intercept an assignment that ordinary code outside the
                // type cannot make.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecResultMetadata, bool>(value), typeof(global::ZXing.Aztec.AztecResultMetadata), this.Instance, "set_Compact", typeof(void), typeof(bool));
            }
        }

        /// <summary>Sets the shim of the constructor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecResultMetadata, bool, int, int> ConstructorBooleanInt32Int32 {
            // This constructor shim carries three values after the new object, bool, int and int,
            // matching the type list after typeof(void); a delegate registered here runs for every
            // call to that three-argument constructor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecResultMetadata), null, ".ctor", typeof(void), typeof(bool), typeof(int), typeof(int));
            }
        }
        
        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> DatablocksGet {
            // Public getter for Datablocks on the wrapped object, returning int.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Datablocks", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecResultMetadata, int>(value), typeof(global::ZXing.Aztec.AztecResultMetadata), this.Instance, "get_Datablocks", typeof(int));
            }
        }

        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> DatablocksSetInt32 {
            // set_Datablocks is not public, so flags 36 and the non-public instance registration
            // apply, as with set_Compact.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Datablocks", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecResultMetadata, int>(value), typeof(global::ZXing.Aztec.AztecResultMetadata), this.Instance, "set_Datablocks", typeof(void), typeof(int));
            }
        }
        
        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> LayersGet {
            // Public Layers getter on the wrapped metadata object; unlike the encoding options
            // property it returns a plain int, so a detour cannot return null.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Layers", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecResultMetadata, int>(value), typeof(global::ZXing.Aztec.AztecResultMetadata), this.Instance, "get_Layers", typeof(int));
            }
        }

        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> LayersSetInt32 {
            // Non-public Layers setter, registered with flags 36 and typeof(int) as its single
            // parameter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Layers", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecResultMetadata, int>(value), typeof(global::ZXing.Aztec.AztecResultMetadata), this.Instance, "set_Layers", typeof(void), typeof(int));
            }
        }
        
        /// <summary>Provides access to static and sealed fakes</summary>
        public static class AllInstances {
            /// <summary>
            /// All-instances Compact getter; the Func takes the metadata object and returns the
            /// bool every caller will see.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.AztecResultMetadata, bool> CompactGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Compact", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecResultMetadata), null, "get_Compact", typeof(bool));
                }
            }

            /// <summary>
            /// All-instances detour for the non-public Compact setter, receiving the object and the
            /// bool being stored.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecResultMetadata, bool> CompactSetBoolean {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Compact", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.AztecResultMetadata), null, "set_Compact", typeof(void), typeof(bool));
                }
            }

            /// <summary>
            /// All-instances Datablocks getter, returning int for every metadata object.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.AztecResultMetadata, int> DatablocksGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Datablocks", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecResultMetadata), null, "get_Datablocks", typeof(int));
                }
            }

            /// <summary>
            /// All-instances detour for the non-public Datablocks setter; the flags value stays 36,
            /// as with the per-instance form.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecResultMetadata, int> DatablocksSetInt32 {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Datablocks", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.AztecResultMetadata), null, "set_Datablocks", typeof(void), typeof(int));
                }
            }

            /// <summary>
            /// All-instances Layers getter for result metadata, separate from the encoding options
            /// detour of the same name because the target type differs.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.AztecResultMetadata, int> LayersGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Layers", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecResultMetadata), null, "get_Layers", typeof(int));
                }
            }

            /// <summary>
            /// All-instances detour for the non-public Layers setter, receiving the object and the
            /// int being assigned.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecResultMetadata, int> LayersSetInt32 {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Layers", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Aztec.AztecResultMetadata), null, "set_Layers", typeof(void), typeof(int));
                }
            }
        }
    }
    
    /// <summary>Shim class for ZXing.Aztec.AztecWriter</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Aztec.AztecWriter))]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de AztecWriter")]
    public class ShimAztecWriter : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Aztec.AztecWriter> {
        
        /// <summary>Initializes a new instance</summary>
        public ShimAztecWriter() {
        }
        
        /// <summary>Initializes a new instance</summary>
        public ShimAztecWriter(global::ZXing.Aztec.AztecWriter instance) : 
                base(instance) {
        }
        
        /// <summary>Sets the current behavior to CurrentProxy</summary>
        public static void BehaveAsCurrent() {
            // Fallback for AztecWriter members without a detour, deferring to whichever behavior
            // is current when such a member is called.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the current behavior to NotImplemented</summary>
        public static void BehaveAsNotImplemented() {
            // After this, any AztecWriter member without a detour throws instead of running.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Aztec.AztecWriter), value);
            }
        }

        /// <summary>Binds the current shim to the specified target instance</summary>
        public ShimAztecWriter Bind(global::ZXing.Writer target) {
            // A null target throws ArgumentNullException, so nothing is bound with a missing
            // receiver.
            if ((target == null)) {
                throw new global::System.ArgumentNullException("target");
            }
            // Binds this shim's detours to the Writer interface members as target implements them,
            // with AztecWriter, this shim type and Writer as the generic arguments.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.Aztec.AztecWriter, ShimAztecWriter, global::ZXing.Writer>(this, target);
            // Returns the same shim so a test can chain further detour assignments.
            return this;
        }

        /// <summary>Sets the shim of the constructor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Aztec.AztecWriter> Constructor {
            // Detour for the parameterless AztecWriter constructor, applied to every construction
            // because the instance is null.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecWriter), null, ".ctor", typeof(void));
            }
        }

        /// <summary>Sets the static constructor of the shimmed type</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor {
            // 40 is Static (8) plus NonPublic (32), agreeing with SetShimNonPublicStatic below; a
            // type initializer is never public and never has an instance.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set {
                // The delegate is a plain Action, since the type initializer takes no arguments
                // and returns nothing; it takes the place of AztecWriter's static initialization.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.AztecWriter), ".cctor", typeof(void));
            }
        }
        
        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32 {
            // The four-argument encode overload: string, BarcodeFormat, int and int, returning a
            // BitMatrix.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
            set {
                // The types after BitMatrix list the parameters in order, which separates this
                // overload from the one that also takes hints.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecWriter, string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.Aztec.AztecWriter), this.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int));
            }
        }

        /// <summary>Sets an instance indicator for the shimmed type</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject {
            // The hinted encode overload adds an IDictionary of EncodeHintType to object as a
            // fifth parameter, and that entry in the type list tells the two encode registrations
            // apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Aztec.AztecWriter, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.Aztec.AztecWriter), this.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
            }
        }
        
        /// <summary>Sets the shim of the static method renderResult</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.Internal.AztecCode, int, int, global::ZXing.Common.BitMatrix> renderResultAztecCodeInt32Int32 {
            // renderResult is static and non-public, so flags 40 apply and no instance is
            // involved.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("renderResult", 40)]
            set {
                // With no receiver there is no Uncurrify step: the test's Func maps directly onto
                // the AztecCode, int and int parameters and the BitMatrix result.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Aztec.AztecWriter), "renderResult", typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.Aztec.Internal.AztecCode), typeof(int), typeof(int));
            }
        }
        
        /// <summary>Provides access to static and sealed fakes</summary>
        public static class AllInstances {
            /// <summary>
            /// All-instances form of the four-argument encode; the delegate's first argument is the
            /// writer being called.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.AztecWriter, string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32 {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int));
                }
            }

            /// <summary>
            /// All-instances form of the hinted encode. This nested class has no renderResult or
            /// constructor entries because static members are already shimmed for all callers on
            /// the outer class.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Aztec.AztecWriter, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Aztec.AztecWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
                }
            }
        }
    }
}
