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
    
    
    /// <summary>Stub type of ZXing.Client.Result.ParsedResult</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(ParsedResult))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Stub of ParsedResult")]
    public class StubParsedResult : ParsedResult, IStub<ParsedResult>, IStub, IStubObservable, IPartialStub {
        private IStubBehavior ___instanceBehavior;
        private IStubObserver ___instanceObserver;
        private bool ___callBase;
        public FakesDelegates.Func<System.String> DisplayResultGet;
        public FakesDelegates.Func<System.Object, System.Boolean> EqualsObject;
        public FakesDelegates.Func<System.Int32> GetHashCode01;
        public FakesDelegates.Func<System.String> ToString01;
        
        /// <summary>Initializes a new instance of the <see cref="StubParsedResult"/> class.</summary>
        /// <param name="type">The type argument for the constructor, as defined in ZXing.Client.Result.ParsedResultType.</param>
        public StubParsedResult(ZXing.Client.Result.ParsedResultType type) : 
                base(type) {
            // The base constructor receives the ParsedResultType before the stub does anything. No
            // delegate can be set by then, since the fields are assigned only after construction.
            this.InitializeStub();
        }
        
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase {
            get {
                return this.___callBase;
            }
            set {
                // Without this set, a member with no delegate never reaches ParsedResult's own
                // code.
                this.___callBase = value;
            }
        }
        
        /// <summary>Gets a simple text representation of the parsed result (that is, one
        ///            identified by {@link ResultParser#parseResult(Result)})
        ///            suitable for display to the user.</summary>
        /// <returns>Sets the stub delegate that implements the method ZXing.Client.Result.ParsedResult.DisplayResult.get</returns>
        public override System.String DisplayResult {
            get {
                // Notification comes first, so the observer sees every call whatever later
                // produces the value.
                IStubObserver observer = this.InstanceObserver;
                if ((observer != null)) {
                    // Getters cannot be bound as method groups, so StubRuntime builds the delegate
                    // by property name for the observer.
                    FakesDelegates.Func<System.String> currentMethod = ((FakesDelegates.Func<System.String>)(StubRuntime.BindProperty(typeof(FakesDelegates.Func<System.String>), this, typeof(ParsedResult), "DisplayResult", true, typeof(System.String))));
                    observer.Enter(typeof(ParsedResult), currentMethod);
                }
                // A delegate wins over CallBase, and CallBase wins over the instance behaviour.
                // The behaviour is reached only when neither of the first two applies.
                FakesDelegates.Func<System.String> handler = this.DisplayResultGet;
                if ((handler != null)) {
                    return handler();
                }
                if (this.___callBase) {
                    return base.DisplayResult;
                }
                else {
                    // The behaviour is keyed by the getter's name "get_DisplayResult", not the
                    // property name.
                    return this.InstanceBehavior.Result<StubParsedResult, System.String>(this, "get_DisplayResult");
                }
            }
        }
        
        /// <summary>Determines whether the specified object is equal to the current object.</summary>
        /// <returns>Sets the stub delegate that implements the method ZXing.Client.Result.ParsedResult.Equals(System.Object)</returns>
        /// <param name="obj">The object to compare.</param>
        public override System.Boolean Equals(System.Object obj) {
            IStubObserver observer = this.InstanceObserver;
            if ((observer != null)) {
                FakesDelegates.Func<System.Object, System.Boolean> currentMethod = new FakesDelegates.Func<System.Object, System.Boolean>(this.Equals);
                // obj is passed to the observer along with a delegate bound to this override, so
                // the observer can see what was compared.
                observer.Enter(typeof(ParsedResult), currentMethod, obj);
            }
            FakesDelegates.Func<System.Object, System.Boolean> handler = this.EqualsObject;
            if ((handler != null)) {
                return handler(obj);
            }
            if (this.___callBase) {
                return base.Equals(obj);
            }
            else {
                // obj is dropped here, so a behaviour cannot base its answer on the object being
                // compared.
                return this.InstanceBehavior.Result<StubParsedResult, System.Boolean>(this, "Equals");
            }
        }
        
        /// <summary>Serves as the default hash function.</summary>
        /// <returns>Sets the stub delegate that implements the method ZXing.Client.Result.ParsedResult.GetHashCode</returns>
        public override System.Int32 GetHashCode() {
            IStubObserver observer = this.InstanceObserver;
            if ((observer != null)) {
                FakesDelegates.Func<System.Int32> currentMethod = new FakesDelegates.Func<System.Int32>(this.GetHashCode);
                observer.Enter(typeof(ParsedResult), currentMethod);
            }
            FakesDelegates.Func<System.Int32> handler = this.GetHashCode01;
            if ((handler != null)) {
                return handler();
            }
            if (this.___callBase) {
                return base.GetHashCode();
            }
            else {
                return this.InstanceBehavior.Result<StubParsedResult, System.Int32>(this, "GetHashCode");
            }
        }
        
        private void InitializeStub() {
        }
        
        /// <summary>Gets or sets the instance behavior.</summary>
        public IStubBehavior InstanceBehavior {
            get {
                // A null field falls back to the current global behaviour, so setting null undoes
                // a per-instance choice.
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public IStubObserver InstanceObserver {
            get {
                // A null result means no observer is active, and every member then skips
                // notification.
                return StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
        
        /// <summary>Returns a string representation of the object.</summary>
        /// <returns>Sets the stub delegate that implements the method ZXing.Client.Result.ParsedResult.ToString</returns>
        public override System.String ToString() {
            IStubObserver observer = this.InstanceObserver;
            if ((observer != null)) {
                FakesDelegates.Func<System.String> currentMethod = new FakesDelegates.Func<System.String>(this.ToString);
                observer.Enter(typeof(ParsedResult), currentMethod);
            }
            FakesDelegates.Func<System.String> handler = this.ToString01;
            if ((handler != null)) {
                return handler();
            }
            if (this.___callBase) {
                return base.ToString();
            }
            else {
                return this.InstanceBehavior.Result<StubParsedResult, System.String>(this, "ToString");
            }
        }
    }
}
