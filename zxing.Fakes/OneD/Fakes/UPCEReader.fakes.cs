/*
 * ShimUPCEReader lets a test redirect members of UPCEReader, either for one wrapped instance or,
 * through the nested AllInstances class, for every instance. Each settable member is write-only:
 * assigning a delegate registers it with ShimRuntime under the member's name, return type and
 * parameter types. For single-instance shims, FakesExtensions.Uncurrify first turns a delegate
 * without the receiver into one that takes the UPCEReader. Shims for the constructor, the static
 * constructor and the static convertUPCEtoUPCA and determineNumSysAndCheckDigit apply to the type
 * as a whole. Behavior, BehaveAsCurrent and BehaveAsNotImplemented attach a type-wide
 * IShimBehavior through ShimBehaviors.AttachToType.
 */
namespace ZXing.OneD.Fakes
{
    using ZXing;
    using ZXing.Common;
    using System;
    using System.Text;
    
    
    /// <summary>Shim for ZXing.OneD.UPCEReader.</summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de UPCEReader")]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.UPCEReader))]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class ShimUPCEReader : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.UPCEReader> {
        
        /// <summary>Initializes a new instance of the <see cref="ShimUPCEReader"/> class.</summary>
        public ShimUPCEReader() {
        }
        
        /// <summary>Initializes a new instance of the <see cref="ShimUPCEReader"/> class.</summary>
        /// <param name="instance">The instance to shim.</param>
        public ShimUPCEReader(global::ZXing.OneD.UPCEReader instance) : 
                base(instance) {
        }
        
        /// <summary>Sets the behavior for instance method get BarcodeFormat()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BarcodeFormat> BarcodeFormatGet {
            
            // The attribute names get_BarcodeFormat, the getter method this setter redirects.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_BarcodeFormat", 36)]
            set {
                // Uncurrify adds the UPCEReader receiver to the Func<BarcodeFormat>, and
                // this.Instance limits the shim to the wrapped object. The empty Type array
                // matches a getter with no parameters, and the non-public registration is used.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.UPCEReader, global::ZXing.BarcodeFormat>(value), typeof(global::ZXing.OneD.UPCEReader), this.Instance, "get_BarcodeFormat", typeof(global::ZXing.BarcodeFormat), new Type[0]);
            }
        }
        
        /// <summary>Fake behaviors implementation. Sets the current instance to behave as the factual one.</summary>
        public static void BehaveAsCurrent() {
            // CurrentProxy is attached to the whole UPCEReader type, not only the instance a shim
            // wraps, because Behavior calls AttachToType with typeof(UPCEReader).
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Fake behaviors implementation. Sets the current instance to behave as NotImplemented.</summary>
        public static void BehaveAsNotImplemented() {
            // Same type-wide attachment as BehaveAsCurrent, but with the NotImplemented behavior.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Fake behavior implementation</summary>
        /// <value>The behavior.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            // There is no getter; each assignment goes straight to ShimBehaviors.AttachToType and
            // cannot be read back.
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.UPCEReader), value);
            }
        }
        
        /// <summary>Binds the shim to a specific instance.</summary>
        /// <param name="target">The target.</param>
        public ShimUPCEReader Bind(global::ZXing.Reader target) {
            // A null target is rejected with ArgumentNullException before ShimRuntime.Bind is
            // reached.
            if ((target == null)) {
                throw new global::System.ArgumentNullException("target");
            }
            // This shim and the target are handed to ShimRuntime.Bind, with UPCEReader, this shim
            // type and the Reader interface as type arguments.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.UPCEReader, ShimUPCEReader, global::ZXing.Reader>(this, target);
            // Returning this lets Bind be chained with further setters on the same shim.
            return this;
        }
        
        /// <summary>Sets the shim for constructor UPCEReader()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.UPCEReader> Constructor {
            // Unlike the instance getters, this setter is static, so the constructor shim cannot
            // be scoped to one wrapped object.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                // The null instance argument registers the constructor shim for every construction
                // of UPCEReader. The Action receives the UPCEReader being constructed.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCEReader), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Sets the shim for method cctor UPCEReader()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor {
            // Registered as a non-public static member named .cctor, the type's static
            // constructor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set {
                // No parameter types and a void return identify the static constructor. No
                // instance is passed because it has none.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCEReader), ".cctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Sets the behavior for instance method checkChecksum(System.String)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool> checkChecksumString {
            
            // The attribute carries checkChecksum, the method name used again in the registration
            // below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("checkChecksum", 36)]
            set {
                // The Type array holding typeof(string) picks the checkChecksum overload with one
                // string parameter. Uncurrify adds the receiver, and this.Instance scopes the shim
                // to the wrapped object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.UPCEReader, string, bool>(value), typeof(global::ZXing.OneD.UPCEReader), this.Instance, "checkChecksum", typeof(bool), new Type[] {
                            typeof(string)});
            }
        }

        /// <summary>Sets the behavior for static method convertUPCEtoUPCA(System.String)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, string> convertUPCEtoUPCAString {
            // Static members have no receiver, so this setter is static too and sits outside
            // AllInstances.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("convertUPCEtoUPCA", 24)]
            set {
                // The delegate is registered as is, with no Uncurrify and no instance. Unlike
                // determineNumSysAndCheckDigit, the public static registration is used.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.OneD.UPCEReader), "convertUPCEtoUPCA", typeof(string), new Type[] {
                            typeof(string)});
            }
        }
        
        /// <summary>Sets the behavior for instance method decodeEnd(ZXing.Common.BitArray, System.Int32)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int, int[]> decodeEndBitArrayInt32 {
            
            // As with the other per-instance setters, the shim only applies to the object passed
            // to the constructor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeEnd", 36)]
            set {
                // The parameter types BitArray then int must follow the order of the delegate's
                // first two type arguments; the last type argument, int[], is the return type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.UPCEReader, global::ZXing.Common.BitArray, int, int[]>(value), typeof(global::ZXing.OneD.UPCEReader), this.Instance, "decodeEnd", typeof(int[]), new Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(int)});
            }
        }
        
        /// <summary>Sets the behavior for instance method decodeMiddle(ZXing.Common.BitArray, System.Int32[], System.Text.StringBuilder)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int[], global::System.Text.StringBuilder, int> decodeMiddleBitArrayInt32ArrayStringBuilder {
            
            // The attribute and the registration both name decodeMiddle, which must match the
            // member on UPCEReader.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMiddle", 36)]
            set {
                // Three parameter types, BitArray, int[] and StringBuilder, identify decodeMiddle,
                // and its int result is the delegate's last type argument. Uncurrify again
                // prepends the receiver.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.UPCEReader, global::ZXing.Common.BitArray, int[], global::System.Text.StringBuilder, int>(value), typeof(global::ZXing.OneD.UPCEReader), this.Instance, "decodeMiddle", typeof(int), new Type[] {
                            typeof(global::ZXing.Common.BitArray),
                            typeof(int[]),
                            typeof(global::System.Text.StringBuilder)});
            }
        }
        
        /// <summary>Sets the behavior for static method determineNumSysAndCheckDigit(System.Text.StringBuilder, System.Int32)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Text.StringBuilder, int, bool> determineNumSysAndCheckDigitStringBuilderInt32 {
            // Static, so registered once for the type rather than per instance.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("determineNumSysAndCheckDigit", 40)]
            set {
                // Non-public static, so no receiver conversion is needed. The StringBuilder and
                // int parameter types select the method, and bool is its return type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCEReader), "determineNumSysAndCheckDigit", typeof(bool), new Type[] {
                            typeof(global::System.Text.StringBuilder),
                            typeof(int)});
            }
        }

        /// <summary>All instances shims.</summary>
        public static class AllInstances {
            
            /// <summary>Sets the behavior for instance method get BarcodeFormat()</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCEReader, global::ZXing.BarcodeFormat> BarcodeFormatGet {
                
                // Each AllInstances setter mirrors a per-instance setter above, but its delegate
                // already takes the UPCEReader as first parameter.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_BarcodeFormat", 36)]
                set {
                    // The null instance applies the shim to every UPCEReader. Because the receiver
                    // is already in the delegate, no Uncurrify is needed.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCEReader), null, "get_BarcodeFormat", typeof(global::ZXing.BarcodeFormat), new Type[0]);
                }
            }
            
            /// <summary>Sets the behavior for instance method checkChecksum(System.String)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCEReader, string, bool> checkChecksumString {
                
                // The same member name and parameter types as the per-instance checkChecksumString
                // are used, so both registrations target one method.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("checkChecksum", 36)]
                set {
                    // Registered with a null instance for every UPCEReader; the delegate's first
                    // argument identifies which instance was called.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCEReader), null, "checkChecksum", typeof(bool), new Type[] {
                                typeof(string)});
                }
            }
            
            /// <summary>Sets the behavior for instance method decodeEnd(ZXing.Common.BitArray, System.Int32)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCEReader, global::ZXing.Common.BitArray, int, int[]> decodeEndBitArrayInt32 {
                
                // Mirrors the per-instance decodeEndBitArrayInt32 with the receiver added as the
                // first delegate parameter.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeEnd", 36)]
                set {
                    // The BitArray and int parameter types plus the int[] return type pick
                    // decodeEnd; the null instance makes the shim apply to all instances.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCEReader), null, "decodeEnd", typeof(int[]), new Type[] {
                                typeof(global::ZXing.Common.BitArray),
                                typeof(int)});
                }
            }
            
            /// <summary>Sets the behavior for instance method decodeMiddle(ZXing.Common.BitArray, System.Int32[], System.Text.StringBuilder)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCEReader, global::ZXing.Common.BitArray, int[], global::System.Text.StringBuilder, int> decodeMiddleBitArrayInt32ArrayStringBuilder {
                
                // Mirrors the per-instance decodeMiddle setter, with the UPCEReader as the first
                // delegate argument.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMiddle", 36)]
                set {
                    // The registration matches the per-instance one except for the null instance,
                    // so the delegate runs for decodeMiddle on any UPCEReader.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCEReader), null, "decodeMiddle", typeof(int), new Type[] {
                                typeof(global::ZXing.Common.BitArray),
                                typeof(int[]),
                                typeof(global::System.Text.StringBuilder)});
                }
            }
        }
    }
}
