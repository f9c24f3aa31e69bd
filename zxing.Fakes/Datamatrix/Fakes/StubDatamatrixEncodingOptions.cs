/*
 * Provides a subclass of DatamatrixEncodingOptions that carries the Fakes stub plumbing: a
 * CallBase flag, an instance behavior and an instance observer. It overrides no members, so calls
 * on a stub run the base class code.
 */
namespace ZXing.Datamatrix.Fakes {
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    [Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Stub of DatamatrixEncodingOptions")]
    public class StubDatamatrixEncodingOptions : global::ZXing.Datamatrix.DatamatrixEncodingOptions, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.Datamatrix.DatamatrixEncodingOptions>, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub {
        
        /// <summary>
        /// Holds the value exposed through CallBase and nothing else. No code here reads it.
        /// </summary>
        private bool ___callBase;

        /// <summary>
        /// Null until assigned, and in that case InstanceBehavior falls back to the current
        /// behavior.
        /// </summary>
        private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>
        /// Runs the base constructor first, then InitializeStub, which has no steps here.
        /// </summary>
        public StubDatamatrixEncodingOptions() {
            this.InitializeStub();
        }
        
        /// <summary>
        /// A plain read and write of the stored flag, with no other effect inside this class.
        /// </summary>
        public bool CallBase {
            get {
                return this.___callBase;
            }
            set {
                this.___callBase = value;
            }
        }
        
        /// <summary>
        /// Empty, so building a stub sets up no per-member delegates.
        /// </summary>
        private void InitializeStub() {
        }
        
        /// <summary>
        /// GetValueOrCurrent returns the stored behavior, or the current one if none was set.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior {
            get {
                return Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>
        /// GetValueOrCurrent returns the stored observer, or the current one if none was set.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver {
            get {
                return Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
    }
}
