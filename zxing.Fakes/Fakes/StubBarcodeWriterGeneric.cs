/*
 * Gives tests a BarcodeWriterGeneric<TOutput> subclass that carries stub settings: an instance
 * behavior, an observer and a CallBase flag. It overrides no writer members, so calls made on it
 * reach BarcodeWriterGeneric<TOutput>'s own code for whatever TOutput is chosen.
 */
namespace ZXing.Fakes
{
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Stub type of ZXing.BarcodeWriterGeneric`1[[TOutput]]</summary>
    [StubClass(typeof(global::ZXing.BarcodeWriterGeneric<>))]
    [DebuggerDisplay("Stub of BarcodeWriterGeneric`1")]
    [DebuggerNonUserCode()]
    public class StubBarcodeWriterGeneric<TOutput> : global::ZXing.BarcodeWriterGeneric<TOutput>, IStub<global::ZXing.BarcodeWriterGeneric<TOutput>>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>Gets or sets the stub behavior.</summary>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // Returns the behavior set on this instance, or the current global stub behavior
                // when none is set.
                return StubBehaviors.GetValueOrCurrent(___instanceBehavior);
            }
            set
            {
                ___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public IStubObserver InstanceObserver
        {
            get
            {
                // Returns the observer set on this instance, or the current global one, which can
                // be null.
                return StubObservers.GetValueOrCurrent(___instanceObserver);
            }
            set
            {
                ___instanceObserver = value;
            }
        }
        /// <summary>
        /// Backs CallBase and starts out false.
        /// </summary>
        private bool ___callBase;
        
        private IStubBehavior ___instanceBehavior;
        
        private IStubObserver ___instanceObserver;

        public StubBarcodeWriterGeneric()
        {
            // Runs after the base parameterless constructor. InitializeStub adds nothing because
            // its body is empty.
            this.InitializeStub();
        }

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
    }
}
