/*
 * Subclasses DetectorResult as a Microsoft Fakes stub, built from the same bits and points as the
 * base and keeping a call-base flag, a behavior and an observer for each object.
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
    /// Stub of DetectorResult
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Diagnostics.DebuggerDisplayAttribute("Stub of DetectorResult")]
    [StubClassAttribute(typeof(ZXing.Common.DetectorResult))]
    public class StubDetectorResult : ZXing.Common.DetectorResult, IStub<ZXing.Common.DetectorResult>, IStub, IStubObservable, IPartialStub {
        
        /// <summary>
        /// Backs CallBase; it is false until a test sets it.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Null until assigned; the InstanceBehavior getter handles that case.
        /// </summary>
        private IStubBehavior ___instanceBehavior;
        
        private IStubObserver ___instanceObserver;
        
        /// <summary>
        /// Stubbed DetectorResult
        /// </summary>
        public StubDetectorResult(ZXing.Common.BitMatrix bits, ZXing.ResultPoint[] points) : 
                base(bits, points) {
            // bits and points go to the DetectorResult base constructor first, so the stub's own
            // setup runs only after the base object holds them; InitializeStub has no body.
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
                // GetValueOrCurrent receives the stored field, null if never set, and in that case
                // yields the behavior current for stubs.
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
