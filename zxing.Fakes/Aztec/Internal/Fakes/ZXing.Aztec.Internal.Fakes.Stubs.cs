/*
 * Provides test doubles for the Aztec detector result and Token: each stub class derives from the
 * real type, passes its constructor arguments straight to the base constructor, and keeps three
 * per-instance settings: a CallBase flag, a stub behavior and a stub observer.
 * StubAztecDetectorResult overrides no members, so calls on it reach the real AztecDetectorResult
 * code. StubToken overrides appendTo, and each call follows the same path. The call is first
 * reported to the observer, if one is set. It then goes to the test-assigned
 * AppendToBitArrayByteArray delegate, or to the behavior when no delegate is assigned.
 */
namespace ZXing.Aztec.Internal.Fakes
{
    using System;
    using Microsoft.QualityTools.Testing.Fakes;

    /// <summary>Stub type of ZXing.Aztec.Internal.AztecDetectorResult</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Aztec.Internal.AztecDetectorResult))]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Stub of AztecDetectorResult")]
    public class StubAztecDetectorResult : global::ZXing.Aztec.Internal.AztecDetectorResult, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.Aztec.Internal.AztecDetectorResult>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        
        /// <summary>
        /// Backing store for CallBase. It starts false, and within this class only the property
        /// reads or writes it.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Per-instance behavior. While it is null, InstanceBehavior falls back to the library's
        /// current default stub behavior.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Per-instance observer. While it is null, InstanceObserver falls back to the library's
        /// current default observer.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>Initializes a new instance of ZXing.Aztec.Internal.Fakes.StubAztecDetectorResult</summary>
        public StubAztecDetectorResult(ZXing.Common.BitMatrix bits, ZXing.ResultPoint[] points, bool compact, int nbDatablocks, int nbLayers) : 
                base(bits, points, compact, nbDatablocks, nbLayers)
        {
            // Runs only after the base constructor has consumed bits, points, compact,
            // nbDatablocks and nbLayers, so stub setup sees a fully built result. InitializeStub
            // is empty here.
            this.InitializeStub();
        }
        
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        /// <remarks>Value assigned is of type <see cref="T:System.Boolean"/></remarks>
        public bool CallBase
        {
            get
            {
                return this.___callBase;
            }
            set
            {
                this.___callBase = value;
            }
        }
        
        /// <summary>
        /// Empty. The constructor calls it as its last step, so any setup placed here runs after
        /// the base constructor.
        /// </summary>
        private void InitializeStub()
        {
        }
        
        /// <summary>Gets or sets the instance behavior.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                // GetValueOrCurrent returns the field when it is set and otherwise the current
                // global behavior, so assigning null restores the default.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                // Same fallback as InstanceBehavior, using the global current observer whenever
                // the field is null.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                this.___instanceObserver = value;
            }
        }
    }
    
    /// <summary>Stub type of ZXing.Aztec.Internal.Token</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Aztec.Internal.Token))]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Stub of Token")]
    public class StubToken : global::ZXing.Aztec.Internal.Token, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.Aztec.Internal.Token>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        
        /// <summary>Sets the stub of Token.appendTo(BitArray bitArray, Byte[] text)</summary>
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Usage", "CA2211:NonConstantFieldsShouldNotBeVisible")]
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.BitArray,System.Byte[]> AppendToBitArrayByteArray;
        
        /// <summary>
        /// Flag behind CallBase, initially false.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Behavior for this StubToken only. A null value defers to the global current behavior.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Observer for this StubToken only. A null value defers to the global current observer.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>Initializes a new instance of ZXing.Aztec.Internal.Fakes.StubToken</summary>
        public StubToken(ZXing.Aztec.Internal.Token previous) : 
                base(previous)
        {
            // previous has already gone to the Token base constructor by the time this runs.
            this.InitializeStub();
        }
        
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        /// <remarks>Value assigned is of type <see cref="T:System.Boolean"/></remarks>
        public bool CallBase
        {
            get
            {
                return this.___callBase;
            }
            set
            {
                this.___callBase = value;
            }
        }
        
        private void InitializeStub()
        {
        }
        
        /// <summary>Gets or sets the instance behavior.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                this.___instanceObserver = value;
            }
        }
        
        /// <summary>Sets the stub of Token.appendTo(BitArray bitArray, Byte[] text)</summary>
        /// <remarks>This method overrides a method in class <see cref="T:ZXing.Aztec.Internal.Token"/>.</remarks>
        public override void appendTo(global::ZXing.Common.BitArray bitArray, System.Byte[] text)
        {
            // The observer is read before anything else, so each call is reported with its
            // arguments before the delegate or the fallback runs.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                // A delegate bound to this same method tells the observer which member was
                // entered.
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.BitArray,System.Byte[]> currentMethod = this.appendTo;
                observer.Enter(typeof(global::ZXing.Aztec.Internal.Token), currentMethod, bitArray, text);
            }
            // Copying the public field into a local ensures that the delegate checked for null is
            // the same one invoked, even if the field is reassigned in between.
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.BitArray,System.Byte[]> hook = this.AppendToBitArrayByteArray;
            // When no delegate is assigned, the call goes to InstanceBehavior.VoidResult with the
            // name appendTo, so the outcome depends on the behavior in force. Token's own appendTo
            // is not invoked on either branch, and CallBase is not read here.
            if ((hook != null))
            {
                // Only the test-supplied delegate runs, receiving the same bitArray and text the
                // caller passed.
                hook(bitArray, text);
            }
            else
            {
                ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.VoidResult<StubToken>(this, "appendTo");
            }
        }
    }
}
