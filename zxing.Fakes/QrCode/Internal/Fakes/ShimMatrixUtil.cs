namespace ZXing.QrCode.Internal.Fakes
{
    using ZXing;
    using ZXing.Common;
    using ZXing.QrCode.Internal;
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim type for <see cref="T:ZXing.QrCode.Internal.MatrixUtil" />.</summary>
    [ShimClass(typeof(MatrixUtil))]
    [DebuggerDisplay("Shim de MatrixUtil")]
    [DebuggerNonUserCode]
    public sealed partial class ShimMatrixUtil : ShimBase
    {
        
        #region Constructors and Destructors
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimMatrixUtil" /> class.
        /// </summary>
        private ShimMatrixUtil() : 
                base(typeof(MatrixUtil))
        {
        }
        
        #endregion
        
        #region Public Methods and Operators
        
        /// <summary>Sets the shim behavior to <see cref="ShimBehaviors.CurrentProxy"/>.</summary>
        public static void BehaveAsCurrent()
        {
            // Members with no delegate of their own fall through to the real MatrixUtil code, so a
            // test can replace one matrix-building step and keep the rest.
            ShimMatrixUtil.Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the shim behavior to <see cref="ShimBehaviors.NotImplemented"/>.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Members with no delegate throw instead of running real code, which shows whether a
            // test reaches a step it did not shim.
            ShimMatrixUtil.Behavior = ShimBehaviors.NotImplemented;
        }
        
        #endregion
        
        #region Public Properties
        
        /// <summary>Gets or sets the behavior of the shim.</summary>
        /// <returns>The behavior.</returns>
        public static IShimBehavior Behavior
        {
            set
            {
                // Applies to the whole type. Every static member without its own delegate follows
                // this behavior. There is no getter, so it cannot be read back.
                ShimBehaviors.AttachToType(typeof(MatrixUtil), value);
            }
        }
        
        /// <summary>Sets the static constructor of the shimmed type.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", 40)]
            set
            {
                // The delegate runs in place of MatrixUtil's type initializer. The parameter list
                // is empty because a static constructor takes no arguments.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), ".cctor", typeof(void), new Type[0]);
            }
        }
        #endregion
    }
}
