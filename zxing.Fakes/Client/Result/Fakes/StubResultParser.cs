/*
 * Stands in for ResultParser in tests by overriding parse, so a test can set the ParseResult
 * delegate and decide what comes back. Each call first reports itself to the instance observer, if
 * one is active. It then runs ParseResult when that is set, or otherwise asks the instance
 * behavior for a result. The behavior and observer fields may stay null, in which case the getters
 * return the ones current in StubBehaviors and StubObservers.
 */
namespace ZXing.Client.Result.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System;
    using System.Diagnostics;
    
    
    /// <summary>
    /// Ties the stub to the type it replaces. The debugger attributes make the debugger step over
    /// this code and show the fixed label in place of a ToString call.
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(ZXing.Client.Result.ResultParser))]
    [DebuggerNonUserCodeAttribute()]
    [DebuggerDisplayAttribute("Stub of ResultParser")]
    public class StubResultParser : ZXing.Client.Result.ResultParser, IStub<ZXing.Client.Result.ResultParser>, IStub, IStubObservable, IPartialStub
    {
        
        #region Static Delegates
        
        #endregion
        
        #region Delegates
        /// <summary>Sets the stub of ResultParser.parse(Result theResult)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Result, ZXing.Client.Result.ParsedResult> ParseResult;
        #endregion
        
        #region Fields
        /// <summary>
        /// Backs CallBase, so a new stub starts with it false.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Stays null until a test assigns InstanceBehavior; the getter then supplies the behavior
        /// current in StubBehaviors.
        /// </summary>
        private IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Stays null until a test assigns InstanceObserver; the getter then supplies the observer
        /// current in StubObservers.
        /// </summary>
        private IStubObserver ___instanceObserver;
        #endregion
        
        #region Constructors
        /// <summary>Initializes a new instance</summary>
        public StubResultParser()
        {
            // InitializeStub has an empty body, so a fresh stub has no delegate set and no
            // behavior or observer of its own.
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
        private void InitializeStub()
        {
        }
        #endregion
        
        #region StubbedMethods
        /// <summary>Sets the stub of ResultParser.parse(Result theResult)</summary>
        public override ZXing.Client.Result.ParsedResult parse(ZXing.Result theResult)
        {
            // Read through the property so that a null field still picks up the current observer;
            // with no observer at all, the call goes unreported.
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // Binds this override as the method the observer records, together with the
                // argument passed to Enter.
                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Result, ZXing.Client.Result.ParsedResult> currentMethod = this.parse;
                observer.Enter(typeof(ZXing.Client.Result.ResultParser), currentMethod, theResult);
            }
            // Copying the field to a local means the null check and the call see the same
            // delegate. The object cast makes the test a plain reference comparison.
            var fake = this.ParseResult;
            if ((object)fake != null)
            {
                return fake(theResult);
            }
            else
            {
                // With no delegate set, the behavior produces the result, keyed by this stub and
                // the member name "parse".
                return ((IStub)this).InstanceBehavior.Result<StubResultParser, ZXing.Client.Result.ParsedResult>(this, "parse");
            }
        }
        #endregion
    }
}
