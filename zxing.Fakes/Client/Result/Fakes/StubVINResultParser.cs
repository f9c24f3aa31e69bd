namespace ZXing.Client.Result.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System;
    using System.Diagnostics;
    
    
    /// <summary>
    /// Stub of VINResultParser. It overrides parse, which reports to the observer and then runs
    /// ParseResult, the base implementation or the behavior. Every other member runs its real implementation.
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(ZXing.Client.Result.VINResultParser))]
    [DebuggerNonUserCodeAttribute()]
    [DebuggerDisplayAttribute("Stub of VINResultParser")]
    public class StubVINResultParser : ZXing.Client.Result.VINResultParser, IStub<ZXing.Client.Result.VINResultParser>, IStub, IStubObservable, IPartialStub
    {
        
        #region Static Delegates
        
        #endregion
        
        #region Delegates
        /// <summary>Sets the stub of ResultParser.parse(Result theResult)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Result, ZXing.Client.Result.ParsedResult> ParseResult;
        #endregion
        
        #region Fields
        /// <summary>
        /// Defaults to false and is changed only through CallBase.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Null makes the InstanceBehavior getter defer to StubBehaviors.GetValueOrCurrent.
        /// </summary>
        private IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Null makes the InstanceObserver getter defer to StubObservers.GetValueOrCurrent.
        /// </summary>
        private IStubObserver ___instanceObserver;
        #endregion
        
        #region Constructors
        /// <summary>Initializes a new instance</summary>
        public StubVINResultParser()
        {
            // The only step after the base constructor, and its body is empty.
            this.InitializeStub();
        }
        #endregion
        
        #region Properties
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
        
        #endregion

        #region InstanceBehavior
        /// <summary>Gets or sets the instance behavior.</summary>
        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        #endregion
        
        #region InstanceObserver
        /// <summary>Gets or sets the instance observer.</summary>
        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                return StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                this.___instanceObserver = value;
            }
        }
        #endregion
        
        #region Methods
        /// <summary>Sets the stub of ResultParser.parse(Result theResult)</summary>
        public override ZXing.Client.Result.ParsedResult parse(ZXing.Result theResult)
        {
            IStubObserver observer = this.InstanceObserver;
            if (observer != null)
            {
                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Result, ZXing.Client.Result.ParsedResult> currentMethod = this.parse;
                observer.Enter(typeof(ZXing.Client.Result.ResultParser), currentMethod, theResult);
            }
            Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Result, ZXing.Client.Result.ParsedResult> fake = this.ParseResult;
            if (fake != null)
            {
                return fake(theResult);
            }
            if (this.___callBase)
            {
                return base.parse(theResult);
            }
            return this.InstanceBehavior.Result<StubVINResultParser, ZXing.Client.Result.ParsedResult>(this, "parse");
        }
        
        private void InitializeStub()
        {
        }
        #endregion
    }
}
