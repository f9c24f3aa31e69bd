namespace ZXing.OneD.Fakes
{
    using ZXing.OneD;
    
    
    /// <summary>Stub type of ZXing.OneD.Code128EncodingOptions </summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Stub of Code128EncodingOptions")]
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.OneD.Code128EncodingOptions))]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class StubCode128EncodingOptions : global::ZXing.OneD.Code128EncodingOptions, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.OneD.Code128EncodingOptions>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub {
        
        /// <summary>
        /// This stays null until a test sets it. InstanceBehavior then falls back to the current
        /// global stub behavior.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>
        /// This defaults to false. No member is overridden in this class, so nothing here reads the
        /// flag except CallBase itself.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>Initializes a new instance of the <see cref="StubCode128EncodingOptions"/> class.</summary>
        public StubCode128EncodingOptions() {
            // InitializeStub is empty, so a new stub starts with no per-instance behavior and no
            // observer of its own.
            this.InitializeStub();
        }
        
        /// <summary>Gets or sets a value indicating whether the partial stub calls into the base class when a method does not have a behavior associated with it.</summary>
        /// <value><see langword="true" /> if the base class should be called; otherwise, <see langword="false" />.</value>
        public bool CallBase {
            get {
                return this.___callBase;
            }
            set {
                this.___callBase = value;
            }
        }
        
        /// <summary>Initializes the stub.</summary>
        private void InitializeStub() {
        }
        
        /// <summary>Gets or sets the instance behavior.</summary>
        /// <value>The instance behavior.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior {
            get {
                // A null field yields the current global behavior, so the getter's result can
                // change when the global setting does.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        /// <value>The instance observer.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver {
            get {
                // A null field yields the current global observer, which may itself be null.
                // Callers must handle a null result.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
    }
}
