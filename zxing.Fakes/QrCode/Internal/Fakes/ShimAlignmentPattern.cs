/*
 * Lets a test replace the constructor and the non-public aboutEquals and combineEstimate methods
 * of the QR AlignmentPattern type through the Fakes shim runtime. Each setter hands a delegate to
 * ShimRuntime along with the target type, the method name, the return type and the parameter
 * types; together these select the exact method to detour. Setters on a ShimAlignmentPattern
 * object detour only the instance it wraps. The static constructor setter and the AllInstances
 * setters pass a null instance and so detour the method for every AlignmentPattern. Shims set here
 * take effect only while a ShimsContext is open.
 */
using System;

namespace ZXing.QrCode.Internal.Fakes
{
    /// <summary>
    /// Shim type for ZXing.QrCode.Internal.AlignmentPattern
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.QrCode.Internal.AlignmentPattern))]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de AlignmentPattern")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class ShimAlignmentPattern : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.QrCode.Internal.AlignmentPattern>
    {
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimAlignmentPattern"/> class.
        /// </summary>
        public ShimAlignmentPattern() : 
                base()
        {
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimAlignmentPattern"/> class.
        /// </summary>
        /// <param name="instance">An instance to clone.</param>
        public ShimAlignmentPattern(global::ZXing.QrCode.Internal.AlignmentPattern instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Sets the current behavior of AlignmentPattern
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Goes through the write-only Behavior setter, so the choice is attached to the
            // AlignmentPattern type rather than stored on this class.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets the fall-through-and-throw NotImplementedException behavior of AlignmentPattern
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Makes any AlignmentPattern member that a test did not shim fail instead of quietly
            // running; like BehaveAsCurrent, it is routed through Behavior.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Sets the behavior of AlignmentPattern for the current thread
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only: there is no getter, so the behaviour in force cannot be read back
            // through this class.
            set
            {
                // AttachToType keys the behaviour by the AlignmentPattern type, so it applies to
                // that type as a whole and not to this shim object.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.AlignmentPattern), value);
            }
        }
        
        /// <summary>
        /// Sets the shim of AlignmentPattern.Constructor(Single posX, Single posY, Single estimatedModuleSize)
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.AlignmentPattern, float, float, float> ConstructorSingleSingleSingle
        {
            // The binding flags describe the constructor as a non-public instance member, which
            // matches the SetShimNonPublicInstance call below.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)]
            set
            {
                // A null instance makes the detour apply to every AlignmentPattern constructed.
                // The Action receives the new object followed by posX, posY and
                // estimatedModuleSize. typeof(void) is the return type, and the three float types
                // that follow select this constructor overload.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.QrCode.Internal.AlignmentPattern), null, ".ctor", typeof(void), typeof(float), typeof(float), typeof(float));
            }
        }
        
        /// <summary>
        /// Sets the shim of AlignmentPattern.aboutEquals(Single moduleSize, Single i, Single j)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float, float, float, bool> aboutEqualsSingleSingleSingle
        {
            // Instance-bound: unlike the AllInstances variant, this setter uses this.Instance, so
            // it needs a shim built around a concrete object.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("aboutEquals", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)]
            set
            {
                // Uncurrify adapts the three-float delegate to the runtime's shape, which takes
                // the AlignmentPattern receiver as an extra first argument. Passing this.Instance
                // limits the detour to the wrapped object. typeof(bool) is the return type and
                // precedes the parameter types.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.AlignmentPattern, float, float, float, bool>(), typeof(global::ZXing.QrCode.Internal.AlignmentPattern), ((global::ZXing.QrCode.Internal.AlignmentPattern)(this.Instance)), "aboutEquals", typeof(bool), typeof(float), typeof(float), typeof(float));
            }
        }
        
        /// <summary>
        /// Sets the shim of AlignmentPattern.combineEstimate(Single i, Single j, Single newModuleSize)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float, float, float, global::ZXing.QrCode.Internal.AlignmentPattern> combineEstimateSingleSingleSingle
        {
            // Same binding as aboutEquals, but the method named here is combineEstimate.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("combineEstimate", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)]
            set
            {
                // The return type argument is AlignmentPattern itself, so the replacement delegate
                // must produce a pattern object. The three float types that follow are i, j and
                // newModuleSize, in that order.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.AlignmentPattern, float, float, float, global::ZXing.QrCode.Internal.AlignmentPattern>(), typeof(global::ZXing.QrCode.Internal.AlignmentPattern), ((global::ZXing.QrCode.Internal.AlignmentPattern)(this.Instance)), "combineEstimate", typeof(global::ZXing.QrCode.Internal.AlignmentPattern), typeof(float), typeof(float), typeof(float));
            }
        }
        
        /// <summary>
        /// Defines shims for all instances of AlignmentPattern
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// The delegate already takes the AlignmentPattern as its first argument, so the setter
            /// passes it on without Uncurrify and the body can see which object was called.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.AlignmentPattern, float, float, float, bool> aboutEqualsSingleSingleSingle
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("aboutEquals", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)]
                set
                {
                    // A null instance detours aboutEquals on every AlignmentPattern rather than on
                    // one wrapped object.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.QrCode.Internal.AlignmentPattern), null, "aboutEquals", typeof(bool), typeof(float), typeof(float), typeof(float));
                }
            }
            
            /// <summary>
            /// This is the type-wide counterpart of the per-instance combineEstimate setter; the
            /// first delegate argument is the object on which the method was called.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.AlignmentPattern, float, float, float, global::ZXing.QrCode.Internal.AlignmentPattern> combineEstimateSingleSingleSingle
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("combineEstimate", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)]
                set
                {
                    // The parameter list matches the per-instance registration exactly, so both
                    // setters resolve to the same combineEstimate method.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.QrCode.Internal.AlignmentPattern), null, "combineEstimate", typeof(global::ZXing.QrCode.Internal.AlignmentPattern), typeof(float), typeof(float), typeof(float));
                }
            }
        }
    }
}
