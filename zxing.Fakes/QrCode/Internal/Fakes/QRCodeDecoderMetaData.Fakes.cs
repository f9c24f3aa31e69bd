/*
 * Lets tests replace members of ZXing's QRCodeDecoderMetaData, namely its bool constructor, the
 * IsMirrored getter and applyMirroredCorrection, with delegates run by the Microsoft Fakes shim
 * runtime. Instance-level setters bind a delegate to the object wrapped by
 * ShimQRCodeDecoderMetaData through base.Instance, while AllInstances setters pass null and affect
 * every object. Each registration names the member, its return type and its parameter types so the
 * runtime can find it. The static Behavior setter decides how members without a delegate behave.
 */
namespace ZXing.QrCode.Internal.Fakes {
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using ZXing.QrCode.Internal;
    using ZXing;
    using Microsoft.QualityTools.Testing.Fakes;

    /// <summary>Shim class for ZXing.QrCode.Internal.QRCodeDecoderMetaData.</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.QrCode.Internal.QRCodeDecoderMetaData))]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::System.Diagnostics.DebuggerDisplay("Shim de QRCodeDecoderMetaData")]
    public class ShimQRCodeDecoderMetaData : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.QrCode.Internal.QRCodeDecoderMetaData> {
        /// <summary>Shim constructor for forwarding calls to instances.</summary>
        public ShimQRCodeDecoderMetaData() {
        }
        /// <summary>Shim constructor for associating shim with instance.</summary>
        /// <param name="instance">The instance.</param>
        public ShimQRCodeDecoderMetaData(global::ZXing.QrCode.Internal.QRCodeDecoderMetaData instance) : 
                base(instance) {
        }
        /// <summary>Resets the behavior to CurrentProxy for all methods.</summary>
        public static void BehaveAsCurrent() {
            // Members left without a delegate defer to whatever ShimBehaviors.Current holds when
            // they are called.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        /// <summary>Resets the behavior to NotImplemented for all methods.</summary>
        public static void BehaveAsNotImplemented() {
            // Calls to any member without a delegate then throw, so a test notices use it did not
            // set up.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        /// <summary>Sets the behavior for Behavior.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            // Write-only; both BehaveAs methods set it.
            set {
                // Applies to the QRCodeDecoderMetaData type as a whole, not just the wrapped
                // instance.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.QRCodeDecoderMetaData), value);
            }
        }
        /// <summary>Sets the body hook for constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.QRCodeDecoderMetaData, bool> ConstructorBoolean {
            // Ties this setter to the constructor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                // The delegate gets the new object and the bool argument, and the typeof(bool)
                // entry picks the constructor taking one bool. Its original body is skipped, so
                // the object keeps default field values unless the delegate sets them; instance is
                // null because the object does not exist before construction.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value, 
                typeof(global::ZXing.QrCode.Internal.QRCodeDecoderMetaData), 
                null, 
                ".ctor", 
                typeof(void), 
                new System.Type[] {
                    typeof(bool)});
            }
        }
        /// <summary>Sets the body hook for get_IsMirrored.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> IsMirroredGet {
            // Targets get_IsMirrored.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_IsMirrored", 20)]
            set {
                // Example: IsMirroredGet = () => true makes only the wrapped object report true;
                // other instances run the original getter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCodeDecoderMetaData, bool>(), 
                typeof(global::ZXing.QrCode.Internal.QRCodeDecoderMetaData), 
                base.Instance, 
                "get_IsMirrored", 
                typeof(bool), 
                new System.Type[0]);
            }
        }
        /// <summary>Sets the body hook for applyMirroredCorrection.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.ResultPoint[]> applyMirroredCorrectionResultPointArray {
            // Targets applyMirroredCorrection, which takes a ResultPoint array.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("applyMirroredCorrection", 20)]
            set {
                // The delegate receives the array the caller passed; the original body does not
                // run, so the points stay as the delegate leaves them.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                value.Uncurrify<global::ZXing.QrCode.Internal.QRCodeDecoderMetaData, global::ZXing.ResultPoint[]>(), 
                typeof(global::ZXing.QrCode.Internal.QRCodeDecoderMetaData), 
                base.Instance, 
                "applyMirroredCorrection", 
                typeof(void), 
                new System.Type[] {
                    typeof(global::ZXing.ResultPoint[])});
            }
        }
        
        /// <summary>Fakes support for all instances.</summary>
        public static class AllInstances {
            /// <summary>Sets the body hook for get_IsMirrored.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.QRCodeDecoderMetaData, bool> IsMirroredGet {
                // Targets get_IsMirrored for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_IsMirrored", 20)]
                set {
                    // A null instance makes the delegate answer for every QRCodeDecoderMetaData,
                    // with the object passed as its first argument.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCodeDecoderMetaData), 
                    null, 
                    "get_IsMirrored", 
                    typeof(bool), 
                    new System.Type[0]);
                }
            }
            /// <summary>Sets the body hook for applyMirroredCorrection.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.QRCodeDecoderMetaData, global::ZXing.ResultPoint[]> applyMirroredCorrectionResultPointArray {
                // Targets applyMirroredCorrection for all instances.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("applyMirroredCorrection", 20)]
                set {
                    // The Action takes the receiver and the ResultPoint array; the type array
                    // lists only the array, the method's sole declared parameter.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(
                    value, 
                    typeof(global::ZXing.QrCode.Internal.QRCodeDecoderMetaData), 
                    null, 
                    "applyMirroredCorrection", 
                    typeof(void), 
                    new System.Type[] {
                        typeof(global::ZXing.ResultPoint[])});
                }
            }
        }
    }
}
