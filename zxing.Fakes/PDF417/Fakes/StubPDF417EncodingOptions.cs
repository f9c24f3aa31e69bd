/*
 * Subclasses PDF417EncodingOptions as a Microsoft Fakes stub, so a test can create one and control
 * it through a CallBase flag and per-instance behavior and observer settings, each kept in a
 * private field.
 */
namespace ZXing.PDF417.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System.Diagnostics;
    
    
    /// <summary>Stub type of ZXing.PDF417.PDF417EncodingOptions</summary>
    [Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(ZXing.PDF417.PDF417EncodingOptions))]
    [DebuggerDisplay("Stub of PDF417EncodingOptions")]
    [DebuggerNonUserCode()]
    public class StubPDF417EncodingOptions : ZXing.PDF417.PDF417EncodingOptions, IStub<ZXing.PDF417.PDF417EncodingOptions>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>
        /// Read and written only through CallBase, and false until set, the default for bool.
        /// </summary>
        private bool ___callBase;
        
        private IStubBehavior ___instanceBehavior;
        
        private IStubObserver ___instanceObserver;
        
        /// <summary>Initializes a new instance</summary>
        public StubPDF417EncodingOptions()
        {
            this.InitializeStub();
        }
        
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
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
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // While no behavior has been set, GetValueOrCurrent returns the globally current
                // stub behavior in place of the null field.
                return Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public IStubObserver InstanceObserver
        {
            get
            {
                // Falls back the same way, to the current global observer, when no instance
                // observer has been assigned.
                return Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                this.___instanceObserver = value;
            }
        }
    }
}
