/*
 * Gives tests a BarcodeWriter subclass that carries stub settings: an instance behavior, an
 * instance observer and a CallBase flag. It overrides no writer members, so calls made on it run
 * BarcodeWriter's own code.
 */
namespace ZXing.Fakes
{
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Stub type of ZXing.BarcodeWriter</summary>
    [StubClass(typeof(global::ZXing.BarcodeWriter))]
    [DebuggerDisplay("Stub of BarcodeWriter")]
    [DebuggerNonUserCode()]
    public class StubBarcodeWriter : global::ZXing.BarcodeWriter, IStub<global::ZXing.BarcodeWriter>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>Gets or sets the stub behavior.</summary>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // Falls back to the current global stub behavior when no behavior is set on this
                // instance.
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
                // Falls back to the current global observer, which can be null.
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
        
        public StubBarcodeWriter()
        {
            // InitializeStub has an empty body, so only the base constructor does any setup.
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
