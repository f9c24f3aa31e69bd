/*
 * Gives tests a BarcodeWriterSvg subclass that carries stub settings: an instance behavior, an
 * instance observer and a CallBase flag. It overrides no writer members, so calls made on it run
 * BarcodeWriterSvg's own code.
 */
namespace ZXing.Fakes
{
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Stub type of ZXing.BarcodeWriterSvg</summary>
    [StubClass(typeof(global::ZXing.BarcodeWriterSvg))]
    [DebuggerDisplay("Stub of BarcodeWriterSvg")]
    [DebuggerNonUserCode()]
    public class StubBarcodeWriterSvg : global::ZXing.BarcodeWriterSvg, IStub<global::ZXing.BarcodeWriterSvg>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>Gets or sets the stub behavior.</summary>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // Returns the behavior set on this instance, or the current global stub behavior
                // when the field is null.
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
        
        public StubBarcodeWriterSvg()
        {
            // Runs after the base parameterless constructor. InitializeStub has an empty body and
            // adds nothing.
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
