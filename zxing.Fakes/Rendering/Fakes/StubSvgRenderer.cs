/*
 * Subclasses SvgRenderer so that an instance can take part in the Fakes stub infrastructure as a
 * partial stub. It adds per-instance storage for a CallBase flag, a stub behaviour and an
 * observer. The behaviour and observer getters fall back to the framework's current defaults when
 * no per-instance value has been set. No SvgRenderer member is overridden here, so rendering calls
 * on this object run the base implementation.
 */
namespace ZXing.Rendering.Fakes
{
    /// <summary>
    /// Stub type of ZXing.Rendering.SvgRenderer
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Rendering.SvgRenderer))]
    [System.Diagnostics.DebuggerDisplayAttribute("Stub of SvgRenderer")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class StubSvgRenderer : global::ZXing.Rendering.SvgRenderer, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.Rendering.SvgRenderer>, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        
        /// <summary>
        /// This is the backing store for CallBase, the flag that IPartialStub exposes; it starts as
        /// false.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// This holds the per-instance behaviour and stays null until InstanceBehavior is assigned.
        /// </summary>
        private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// This holds the per-instance observer and stays null until InstanceObserver is assigned.
        /// </summary>
        private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>
        /// Initializes a new instance of the <see cref="StubSvgRenderer"/> class.
        /// </summary>
        public StubSvgRenderer() : 
                base()
        {
            // It runs after the SvgRenderer base constructor has finished.
            this.InitializeStub();
        }
        
        /// <summary>
        /// CallBase only stores and returns the flag; nothing in this class branches on it.
        /// </summary>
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
        
        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                // GetValueOrCurrent supplies the current default behaviour while the field is
                // null, so reads never depend on the field having been set.
                return Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        
        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                // Like InstanceBehavior, this falls back to the current default observer when none
                // has been assigned to this instance.
                return Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                this.___instanceObserver = value;
            }
        }
    }
}
