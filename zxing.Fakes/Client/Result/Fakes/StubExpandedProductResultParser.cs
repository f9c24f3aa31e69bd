/*
 * Subclasses ExpandedProductResultParser so a test can decide what parse returns for each
 * instance. Every parse call first reports itself to the instance observer, if there is one. It
 * then uses the ParseResult delegate if one is assigned, otherwise the real parser when CallBase
 * is true, and otherwise the instance behavior's fallback result.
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
    
    
    /// <summary>Stub type of ZXing.Client.Result.ExpandedProductResultParser</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(ExpandedProductResultParser))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Stub of ExpandedProductResultParser")]
    public class StubExpandedProductResultParser : ExpandedProductResultParser, IStub<ExpandedProductResultParser>, IStub, IStubObservable, IPartialStub {
        /// <summary>
        /// This stays null until a test assigns InstanceBehavior, and the getter then falls back to
        /// the current global stub behavior.
        /// </summary>
        private IStubBehavior ___instanceBehavior;
        private IStubObserver ___instanceObserver;
        /// <summary>
        /// This is false by default, so an instance without a ParseResult delegate gets the
        /// behavior's fallback rather than the real parse.
        /// </summary>
        private bool ___callBase;
        /// <summary>
        /// This public field is checked first on every parse call, and assigning it overrides both
        /// CallBase and the fallback.
        /// </summary>
        public FakesDelegates.Func<ZXing.Result, ParsedResult> ParseResult;
        
        /// <summary>Initializes a new instance of the <see cref="StubExpandedProductResultParser"/> class.</summary>
        public StubExpandedProductResultParser() {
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
                // The method group becomes a delegate that identifies this override to the
                // observer; it is reported under ResultParser, the type that declares parse.
                FakesDelegates.Func<ZXing.Result, ParsedResult> currentMethod = this.parse;
                observer.Enter(typeof(ResultParser), currentMethod, theResult);
            }
            FakesDelegates.Func<ZXing.Result, ParsedResult> fake = this.ParseResult;
            if (fake != null) {
                return fake(theResult);
            }
            if (this.___callBase) {
                return base.parse(theResult);
            }
            // This is reached only when no delegate is set and CallBase is false; the behavior
            // gets the stub and the name "parse" and produces the return value.
            return this.InstanceBehavior.Result<StubExpandedProductResultParser, ParsedResult>(this, "parse");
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
                // An unset observer field defers to the current global observer, which may be
                // null, and that is why parse checks for null before calling Enter.
                return StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
    }
}
