/*
 * Derives from ISBNResultParser so that each instance's parse can be replaced. A parse call
 * notifies any instance observer and then picks its result source in a fixed order. That order is
 * the ParseResult delegate, then the real ISBNResultParser.parse when CallBase is set, then the
 * result supplied by the instance behavior.
 */
namespace ZXing.Client.Result.Fakes {
    using System;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using ZXing;
    using ZXing.Client.Result;
    using ZXing.Common;
    using ZXing.OneD;
    using ZXing.QrCode.Internal;
    using ZXing.Rendering;
    
    
    /// <summary>Stub type of ZXing.Client.Result.ISBNResultParser</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(ISBNResultParser))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Stub of ISBNResultParser")]
    public class StubISBNResultParser : ISBNResultParser, IStub<ISBNResultParser>, IStub, IStubObservable, IPartialStub {
        /// <summary>
        /// This is only a per-instance override; while it is null, InstanceBehavior returns the
        /// current global stub behavior.
        /// </summary>
        private IStubBehavior ___instanceBehavior;
        private IStubObserver ___instanceObserver;
        /// <summary>
        /// With the default of false, parse never runs the real ISBN parsing unless a test opts in.
        /// </summary>
        private bool ___callBase;
        /// <summary>
        /// A test assigns a delegate here to decide the ParsedResult for any input Result,
        /// including null.
        /// </summary>
        public FakesDelegates.Func<ZXing.Result, ParsedResult> ParseResult;
        
        /// <summary>Initializes a new instance of the <see cref="StubISBNResultParser"/> class.</summary>
        public StubISBNResultParser() {
            this.InitializeStub();
        }
        
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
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
        
        /// <summary>Sets the stub of ResultParser.parse(Result theResult)</summary>
        public override ParsedResult parse(ZXing.Result theResult) {
            IStubObserver observer = this.InstanceObserver;
            if (observer != null) {
                FakesDelegates.Func<ZXing.Result, ParsedResult> currentMethod = this.parse;
                // The observer is given the ResultParser type, the bound parse delegate and the
                // argument, so it can record the call before any result is chosen.
                observer.Enter(typeof(ResultParser), currentMethod, theResult);
            }
            FakesDelegates.Func<ZXing.Result, ParsedResult> fake = this.ParseResult;
            if (fake != null) {
                return fake(theResult);
            }
            // The base parser runs only when no delegate was assigned, so setting ParseResult
            // takes priority over CallBase.
            if (this.___callBase) {
                return base.parse(theResult);
            }
            // This is the last resort: the behavior decides what to return for "parse", for
            // example a default value or an exception, depending on which behavior is current.
            return this.InstanceBehavior.Result<StubISBNResultParser, ParsedResult>(this, "parse");
        }
        
        /// <summary>Gets or sets the instance behavior.</summary>
        public IStubBehavior InstanceBehavior {
            get {
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public IStubObserver InstanceObserver {
            get {
                // This falls back to the current global observer when none was set on this
                // instance.
                return StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
    }
}
