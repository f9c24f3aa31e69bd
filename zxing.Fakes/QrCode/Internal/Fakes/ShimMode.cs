namespace ZXing.QrCode.Internal.Fakes
{
    using ZXing;
    using ZXing.Common;
    using ZXing.QrCode.Internal;
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim type for <see cref="T:ZXing.QrCode.Internal.Mode" />.</summary>
    [ShimClass(typeof(Mode))]
    [DebuggerDisplay("Shim de Mode")]
    [DebuggerNonUserCode]
    public partial class ShimMode : ShimBase<Mode>
    {
        
        #region Constructors and Destructors
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimMode" /> class.
        /// </summary>
        public ShimMode()
        {
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimMode" /> class.
        /// </summary>
        /// <param name="instance">The instance</param>
        public ShimMode(Mode instance)
            : base(instance)
        {
        }
        #endregion
        
        #region Public Methods and Operators
        
        /// <summary>Sets the shim behavior to <see cref="ShimBehaviors.CurrentProxy"/>.</summary>
        public static void BehaveAsCurrent()
        {
            // Members of Mode with no delegate run the real code for every instance and for static
            // members.
            ShimMode.Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the shim behavior to <see cref="ShimBehaviors.NotImplemented"/>.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Mode members with no delegate throw, which shows whether a test calls Mode members
            // it did not shim.
            ShimMode.Behavior = ShimBehaviors.NotImplemented;
        }
        #endregion
        
        #region Public Properties
        
        /// <summary>Gets or sets the behavior of the shim.</summary>
        /// <returns>The behavior.</returns>
        public static IShimBehavior Behavior
        {
            set
            {
                // Attached to the type, so the behavior covers every Mode instance and every
                // static member without its own delegate.
                ShimBehaviors.AttachToType(typeof(Mode), value);
            }
        }
        
        /// <summary>Sets the static constructor of the shimmed type.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", 40)]
            set
            {
                // The delegate runs in place of Mode's type initializer, so whatever that
                // initializer would set up is left to the test.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(Mode), ".cctor", typeof(void), new Type[0]);
            }
        }
        #endregion
        
        /// <summary>Provides access to static fakes for <see cref="Mode"/>.</summary>
        public static partial class AllInstances
        {
        }
    }
}
