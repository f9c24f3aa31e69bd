/*
 * Redirects calls on ZXing's QRCode class to test-supplied delegates through the Microsoft Fakes
 * shim runtime, so tests can control its properties, its constructor and type initializer,
 * ToString and the static isValidMaskPattern check. Each setter hands a delegate to ShimRuntime
 * together with the target member's name, return type and parameter types. Instance-level setters
 * bind the delegate to the one QRCode wrapped by ShimQRCode through base.Instance, while the
 * nested AllInstances setters pass null and so affect every QRCode. The static Behavior decides
 * what happens to members left without a delegate. All of these properties are write-only, and
 * detours only take effect while a ShimsContext is open.
 */
namespace ZXing.QrCode.Internal.Fakes {
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using ZXing.QrCode.Internal;
    using Microsoft.QualityTools.Testing.Fakes;

    /// <summary>Shim class for ZXing.QrCode.Internal.QRCode.</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.QrCode.Internal.QRCode))]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::System.Diagnostics.DebuggerDisplay("Shim de QRCode")]
    public class ShimQRCode : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.QrCode.Internal.QRCode> {
        /// <summary>Shim constructor for forwarding calls to instances.</summary>
        public ShimQRCode() {
        }
        /// <summary>Shim constructor for associating shim with instance.</summary>
        /// <param name="instance">The instance.</param>
        public ShimQRCode(global::ZXing.QrCode.Internal.QRCode instance) : 
                base(instance) {
        }
        /// <summary>Resets the behavior to CurrentProxy for all methods.</summary>
        public static void BehaveAsCurrent() {
            // Routes every QRCode member that has no delegate to the behavior held in
            // ShimBehaviors.Current at the time of the call, so changing the global behavior later
            // also changes what those members do.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        /// <summary>Resets the behavior to NotImplemented for all methods.</summary>
        public static void BehaveAsNotImplemented() {
            // With NotImplemented, calling any QRCode member that has no delegate attached throws
            // a shim not-implemented exception, which surfaces calls a test did not set up.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        /// <summary>Sets the behavior for Behavior.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            // Write-only: there is no getter, so a test cannot read back which behavior is
            // attached; both BehaveAs methods go through this setter.
            set {
                // The behavior is attached to the QRCode type as a whole, not to the instance this
                // shim wraps, so it covers every QRCode object's members that lack a delegate.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.QRCode), value);
            }
        }
        /// <summary>Sets the body hook for constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.QRCode> Constructor {
            // Ties this setter to the QRCode member named .ctor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                // Instance is null because no object exists yet when a constructor runs; the
                // delegate receives the newly allocated QRCode as its argument instead. The empty
                // type array selects the parameterless constructor, and since its body is
                // replaced, fields it would set stay at their defaults unless the delegate sets
                // them.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value, 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                null, 
                ".ctor", 
                typeof(void), 
                new System.Type[0]);
            }
        }
        /// <summary>Sets the body hook for get_ECLevel.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.ErrorCorrectionLevel> ECLevelGet {
            // Ties this setter to the ECLevel getter; the per-instance properties below follow the
            // same pattern with their own member names.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ECLevel", 20)]
            set {
                // Uncurrify turns the receiver-less Func into one that also takes the QRCode, the
                // form the runtime expects for instance members, and base.Instance limits the
                // detour to the wrapped object. Example: new ShimQRCode(code) { ECLevelGet = () =>
                // level } makes code.ECLevel return level while other QRCode objects keep their
                // own values.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.ErrorCorrectionLevel>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "get_ECLevel", 
                typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel), 
                new System.Type[0]);
            }
        }
        /// <summary>Sets the body hook for set_ECLevel.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.ErrorCorrectionLevel> ECLevelSetErrorCorrectionLevel {
            // Detours the ECLevel setter; once attached, assignments to this instance's ECLevel
            // run the delegate instead of the original setter body, so the assignment alone no
            // longer updates the stored value.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ECLevel", 20)]
            set {
                // The single-entry type array must match set_ECLevel's one ErrorCorrectionLevel
                // parameter, and the return type must be void, because the runtime finds the
                // member by name, return type and parameter types together.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.ErrorCorrectionLevel>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "set_ECLevel", 
                typeof(void), 
                new System.Type[] {
                    typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel)});
            }
        }
        /// <summary>Sets the body hook for get_MaskPattern.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> MaskPatternGet {
            // Targets get_MaskPattern, which returns an int.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_MaskPattern", 20)]
            set {
                // Example: MaskPatternGet = () => 3 makes this instance report mask pattern 3
                // regardless of what was assigned; the delegate's result is handed back as is,
                // with no check by this code.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, int>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "get_MaskPattern", 
                typeof(int), 
                new System.Type[0]);
            }
        }
        /// <summary>Sets the body hook for set_MaskPattern.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> MaskPatternSetInt32 {
            // Targets set_MaskPattern, whose one int parameter is handed to the delegate.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_MaskPattern", 20)]
            set {
                // Per-instance like the others: base.Instance keeps the detour to the wrapped
                // QRCode, and the typeof(int) entry selects the setter taking an int.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, int>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "set_MaskPattern", 
                typeof(void), 
                new System.Type[] {
                    typeof(int)});
            }
        }
        /// <summary>Sets the body hook for get_Matrix.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.ByteMatrix> MatrixGet {
            // Targets get_Matrix, which returns a ByteMatrix.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Matrix", 20)]
            set {
                // The delegate can supply a prepared ByteMatrix for this one QRCode; callers of
                // Matrix on it get whatever object the delegate returns.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.ByteMatrix>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "get_Matrix", 
                typeof(global::ZXing.QrCode.Internal.ByteMatrix), 
                new System.Type[0]);
            }
        }
        /// <summary>Sets the body hook for set_Matrix.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.ByteMatrix> MatrixSetByteMatrix {
            // Targets set_Matrix, which takes one ByteMatrix.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Matrix", 20)]
            set {
                // With this detour in place, the ByteMatrix passed to set_Matrix goes only to the
                // delegate; the original setter body is skipped.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.ByteMatrix>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "set_Matrix", 
                typeof(void), 
                new System.Type[] {
                    typeof(global::ZXing.QrCode.Internal.ByteMatrix)});
            }
        }
        /// <summary>Sets the body hook for get_Mode.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Mode> ModeGet {
            // Targets get_Mode, which returns a Mode.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Mode", 20)]
            set {
                // Return type typeof(Mode) and an empty parameter list must match the getter
                // exactly for the runtime's lookup to find it.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.Mode>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "get_Mode", 
                typeof(global::ZXing.QrCode.Internal.Mode), 
                new System.Type[0]);
            }
        }
        /// <summary>Sets the body hook for set_Mode.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.Mode> ModeSetMode {
            // Targets set_Mode with its single Mode parameter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Mode", 20)]
            set {
                // Uncurrify adds the QRCode receiver to the one-argument Action, giving the
                // two-argument form the runtime registers against base.Instance.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.Mode>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "set_Mode", 
                typeof(void), 
                new System.Type[] {
                    typeof(global::ZXing.QrCode.Internal.Mode)});
            }
        }
        /// <summary>Sets the body hook for .cctor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor {
            // Targets the type initializer (.cctor) of QRCode.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set {
                // SetShimNonPublicStatic is used because a type initializer is never public, and
                // no instance is passed because it belongs to the type. Since a type initializer
                // runs at most once per application domain, this hook only has an effect if set
                // before QRCode is first used.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(
                value, 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                ".cctor", 
                typeof(void), 
                new System.Type[0]);
            }
        }
        /// <summary>Sets the body hook for ToString.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString {
            // Targets QRCode.ToString, which takes no arguments and returns a string.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
            set {
                // Only the wrapped instance's ToString is replaced; converting other QRCode
                // objects to text still runs the original method.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, string>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "ToString", 
                typeof(string), 
                new System.Type[0]);
            }
        }
        /// <summary>Sets the body hook for get_Version.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.Version> VersionGet {
            // Targets get_Version, whose return type is ZXing.QrCode.Internal.Version, not
            // System.Version.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Version", 20)]
            set {
                // The return type given here is ZXing's Version type; the runtime matches it
                // exactly when locating the getter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.Version>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "get_Version", 
                typeof(global::ZXing.QrCode.Internal.Version), 
                new System.Type[0]);
            }
        }
        /// <summary>Sets the body hook for set_Version.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.Version> VersionSetVersion {
            // Targets set_Version with its one Version parameter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Version", 20)]
            set {
                // Like the other setters here, the detour takes over the assignment for this
                // instance, so the value goes nowhere unless the delegate stores it.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.Version>(), 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                base.Instance, 
                "set_Version", 
                typeof(void), 
                new System.Type[] {
                    typeof(global::ZXing.QrCode.Internal.Version)});
            }
        }
        /// <summary>Sets the body hook for isValidMaskPattern.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, bool> isValidMaskPatternInt32 {
            // Ties this setter to the public static isValidMaskPattern method.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("isValidMaskPattern", 24)]
            set {
                // No Uncurrify and no instance are needed for a static method, so the Func<int,
                // bool> is registered as is and answers every caller. Example:
                // isValidMaskPatternInt32 = p => p == 0 makes the check return true for 0 and
                // false for every other int.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(
                value, 
                typeof(global::ZXing.QrCode.Internal.QRCode), 
                "isValidMaskPattern", 
                typeof(bool), 
                new System.Type[] {
                    typeof(int)});
            }
        }
        
        /// <summary>Fakes support for all instances.</summary>
        public static class AllInstances {
            /// <summary>Sets the body hook for get_ECLevel.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.ErrorCorrectionLevel> ECLevelGet {
                // AllInstances hooks take the QRCode receiver as their first delegate parameter,
                // so one delegate can answer differently for each object.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ECLevel", 20)]
                set {
                    // Passing null as the instance registers the detour for every QRCode,
                    // including objects created after this assignment. Example:
                    // AllInstances.ECLevelGet = q => level makes ECLevel return level on all of
                    // them.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "get_ECLevel", 
                    typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel), 
                    new System.Type[0]);
                }
            }
            /// <summary>Sets the body hook for set_ECLevel.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.ErrorCorrectionLevel> ECLevelSetErrorCorrectionLevel {
                // Targets set_ECLevel for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ECLevel", 20)]
                set {
                    // The Action receives both the QRCode being assigned to and the new
                    // ErrorCorrectionLevel; the type array lists only the latter because the
                    // receiver is not a declared parameter.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "set_ECLevel", 
                    typeof(void), 
                    new System.Type[] {
                        typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel)});
                }
            }
            /// <summary>Sets the body hook for get_MaskPattern.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.QRCode, int> MaskPatternGet {
                // Targets get_MaskPattern for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_MaskPattern", 20)]
                set {
                    // Example: MaskPatternGet = q => 2 makes every QRCode report mask pattern 2.
                    // Reading q.MaskPattern inside the delegate would re-enter this same detour,
                    // since it covers every instance.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "get_MaskPattern", 
                    typeof(int), 
                    new System.Type[0]);
                }
            }
            /// <summary>Sets the body hook for set_MaskPattern.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.QRCode, int> MaskPatternSetInt32 {
                // Targets set_MaskPattern for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_MaskPattern", 20)]
                set {
                    // The int argument arrives as the delegate's second parameter, after the
                    // receiver.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "set_MaskPattern", 
                    typeof(void), 
                    new System.Type[] {
                        typeof(int)});
                }
            }
            /// <summary>Sets the body hook for get_Matrix.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.ByteMatrix> MatrixGet {
                // Targets get_Matrix for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Matrix", 20)]
                set {
                    // Each QRCode gets whatever ByteMatrix the delegate returns for it; returning
                    // one shared matrix makes all of them report the same object.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "get_Matrix", 
                    typeof(global::ZXing.QrCode.Internal.ByteMatrix), 
                    new System.Type[0]);
                }
            }
            /// <summary>Sets the body hook for set_Matrix.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.ByteMatrix> MatrixSetByteMatrix {
                // Targets set_Matrix for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Matrix", 20)]
                set {
                    // A null instance plus the ByteMatrix type entry registers the setter detour
                    // for the whole type.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "set_Matrix", 
                    typeof(void), 
                    new System.Type[] {
                        typeof(global::ZXing.QrCode.Internal.ByteMatrix)});
                }
            }
            /// <summary>Sets the body hook for get_Mode.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.Mode> ModeGet {
                // Targets get_Mode for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Mode", 20)]
                set {
                    // The Func's first type argument is the receiver and the last is the Mode
                    // result, matching the typeof(Mode) return type passed here.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "get_Mode", 
                    typeof(global::ZXing.QrCode.Internal.Mode), 
                    new System.Type[0]);
                }
            }
            /// <summary>Sets the body hook for set_Mode.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.Mode> ModeSetMode {
                // Targets set_Mode for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Mode", 20)]
                set {
                    // Assignments of Mode on any QRCode run the delegate instead of the original
                    // setter.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "set_Mode", 
                    typeof(void), 
                    new System.Type[] {
                        typeof(global::ZXing.QrCode.Internal.Mode)});
                }
            }
            /// <summary>Sets the body hook for ToString.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.QRCode, string> ToString01 {
                // Targets ToString for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
                set {
                    // Replaces ToString on every QRCode, so anything that turns a QRCode into text
                    // through ToString, such as string interpolation, gets the delegate's string.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "ToString", 
                    typeof(string), 
                    new System.Type[0]);
                }
            }
            /// <summary>Sets the body hook for get_Version.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.Version> VersionGet {
                // Targets get_Version for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Version", 20)]
                set {
                    // Same registration as the per-instance VersionGet but with null in place of
                    // base.Instance, so no ShimQRCode object is needed.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "get_Version", 
                    typeof(global::ZXing.QrCode.Internal.Version), 
                    new System.Type[0]);
                }
            }
            /// <summary>Sets the body hook for set_Version.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.QRCode, global::ZXing.QrCode.Internal.Version> VersionSetVersion {
                // Targets set_Version for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Version", 20)]
                set {
                    // The type array's single ZXing Version entry must match the setter's
                    // parameter for the runtime to locate it.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCode), 
                    null, 
                    "set_Version", 
                    typeof(void), 
                    new System.Type[] {
                        typeof(global::ZXing.QrCode.Internal.Version)});
                }
            }
        }
    }
}
