/*
 * Subclasses EncodingOptions as a Microsoft Fakes stub, keeping a call-base flag, a behavior and
 * an observer for each object alongside the inherited options.
 */
namespace ZXing.Common.Fakes {
    using global::Microsoft.QualityTools.Testing.Fakes;
    using global::Microsoft.QualityTools.Testing.Fakes.Stubs;
    using global::System;
    using global::System.Collections.Generic;
    using global::System.Linq;
    using global::System.Text;
    using global::System.Threading.Tasks;
    
    
    /// <summary>
    /// Stub of EncodingOptions
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Diagnostics.DebuggerDisplayAttribute("Stub of EncodingOptions")]
    [StubClassAttribute(typeof(ZXing.Common.EncodingOptions))]
    public class StubEncodingOptions : ZXing.Common.EncodingOptions, IStub<ZXing.Common.EncodingOptions>, IStub, IStubObservable, IPartialStub {
        
        /// <summary>
        /// Backs CallBase; it is false until a test sets it.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Null until assigned; the InstanceBehavior getter handles that case.
        /// </summary>
        private IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Null until assigned; read through InstanceObserver.
        /// </summary>
        private IStubObserver ___instanceObserver;
        
        /// <summary>
        /// Stubbed EncodingOptions
        /// </summary>
        public StubEncodingOptions() {
            // Runs after the base EncodingOptions constructor. InitializeStub has no body, so the
            // stub starts with its fields at their defaults.
            this.InitializeStub();
        }
        
        public bool CallBase {
            get {
                return this.___callBase;
            }
            set {
                this.___callBase = value;
            }
        }
        
        private void InitializeStub() {
        }
        
        public IStubBehavior InstanceBehavior {
            get {
                // GetValueOrCurrent receives the stored field, which is null if never set. In that
                // case the getter yields the behavior current for stubs rather than null.
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set {
                this.___instanceBehavior = value;
            }
        }
        
        public IStubObserver InstanceObserver {
            get {
                // Same fallback as InstanceBehavior, applied to the observer through
                // StubObservers.
                return StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
    }
}
