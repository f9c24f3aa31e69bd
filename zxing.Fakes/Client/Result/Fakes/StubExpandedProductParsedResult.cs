namespace ZXing.Client.Result.Fakes {
    using System;
    using System.Collections.Generic;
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
    
    
    /// <summary>Stub type of ZXing.Client.Result.ExpandedProductParsedResult</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(ExpandedProductParsedResult))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Stub of ExpandedProductParsedResult")]
    public class StubExpandedProductParsedResult : ExpandedProductParsedResult, IStub<ExpandedProductParsedResult>, IStub, IStubObservable, IPartialStub {
        private IStubBehavior ___instanceBehavior;
        private IStubObserver ___instanceObserver;
        private bool ___callBase;
        public FakesDelegates.Func<System.String> DisplayResultGet;
        public FakesDelegates.Func<System.Object, System.Boolean> EqualsObject;
        public FakesDelegates.Func<System.Int32> GetHashCode01;
        public FakesDelegates.Func<System.String> ToString01;
        
        /// <summary>Initializes a new instance of the <see cref="StubExpandedProductParsedResult"/> class.</summary>
        /// <param name="rawText">The rawText argument for the constructor, as defined in System.String.</param>
        /// <param name="productID">The productID argument for the constructor, as defined in System.String.</param>
        /// <param name="sscc">The sscc argument for the constructor, as defined in System.String.</param>
        /// <param name="lotNumber">The lotNumber argument for the constructor, as defined in System.String.</param>
        /// <param name="productionDate">The productionDate argument for the constructor, as defined in System.String.</param>
        /// <param name="packagingDate">The packagingDate argument for the constructor, as defined in System.String.</param>
        /// <param name="bestBeforeDate">The bestBeforeDate argument for the constructor, as defined in System.String.</param>
        /// <param name="expirationDate">The expirationDate argument for the constructor, as defined in System.String.</param>
        /// <param name="weight">The weight argument for the constructor, as defined in System.String.</param>
        /// <param name="weightType">The weightType argument for the constructor, as defined in System.String.</param>
        /// <param name="weightIncrement">The weightIncrement argument for the constructor, as defined in System.String.</param>
        /// <param name="price">The price argument for the constructor, as defined in System.String.</param>
        /// <param name="priceIncrement">The priceIncrement argument for the constructor, as defined in System.String.</param>
        /// <param name="priceCurrency">The priceCurrency argument for the constructor, as defined in System.String.</param>
        /// <param name="uncommonAIs">The uncommonAIs argument for the constructor, as defined in System.Collections.Generic.IDictionary`2[[System.String, mscorlib, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089],[System.String, mscorlib, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089]].</param>
        public StubExpandedProductParsedResult(string rawText, string productID, string sscc, string lotNumber, string productionDate, string packagingDate, string bestBeforeDate, string expirationDate, string weight, string weightType, string weightIncrement, string price, string priceIncrement, string priceCurrency, System.Collections.Generic.IDictionary<string, string> uncommonAIs) : 
                base(rawText, productID, sscc, lotNumber, productionDate, packagingDate, bestBeforeDate, expirationDate, weight, weightType, weightIncrement, price, priceIncrement, priceCurrency, uncommonAIs) {
            this.InitializeStub();
        }
        
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase {
            get {
                // The field starts false, so members without a delegate go to the instance
                // behaviour rather than the real code unless a test sets this.
                return this.___callBase;
            }
            set {
                this.___callBase = value;
            }
        }
        
        /// <summary>Gets the display result corresponding to this result, 
        ///            in a human-readable form. Like full GTIN and expiration date or 
        ///            price and currency.</summary>
        /// <returns>Sets the stub delegate that implements the method ZXing.Client.Result.ExpandedProductParsedResult.DisplayResult.get</returns>
        public override System.String DisplayResult {
            get {
                // The observer hears of the call before anything else runs. It records the call
                // even when a delegate or the base getter produces the result.
                IStubObserver observer = this.InstanceObserver;
                if ((observer != null)) {
                    // A property getter cannot be taken as a method group, so StubRuntime binds it
                    // by name to give the observer a callable delegate.
                    FakesDelegates.Func<System.String> currentMethod = ((FakesDelegates.Func<System.String>)(StubRuntime.BindProperty(typeof(FakesDelegates.Func<System.String>), this, typeof(ExpandedProductParsedResult), "DisplayResult", true, typeof(System.String))));
                    observer.Enter(typeof(ExpandedProductParsedResult), currentMethod);
                }
                // Precedence is a DisplayResultGet delegate first, then CallBase, and only then
                // the instance behaviour. With both a delegate and CallBase set, the base getter
                // is never reached.
                FakesDelegates.Func<System.String> handler = this.DisplayResultGet;
                if ((handler != null)) {
                    return handler();
                }
                if (this.___callBase) {
                    return base.DisplayResult;
                }
                else {
                    return this.InstanceBehavior.Result<StubExpandedProductParsedResult, System.String>(this, "get_DisplayResult");
                }
            }
        }
        
        /// <summary>Indicates whether this instance and a specified object are equal.</summary>
        /// <returns>Sets the stub delegate that implements the method ZXing.Client.Result.ExpandedProductParsedResult.Equals(System.Object)</returns>
        /// <param name="o">Another object to compare to.</param>
        public override System.Boolean Equals(System.Object o) {
            IStubObserver observer = this.InstanceObserver;
            if ((observer != null)) {
                // The observer gets a delegate bound to this stub's own Equals together with o, so
                // invoking that delegate goes through this override again.
                FakesDelegates.Func<System.Object, System.Boolean> currentMethod = new FakesDelegates.Func<System.Object, System.Boolean>(this.Equals);
                observer.Enter(typeof(ExpandedProductParsedResult), currentMethod, o);
            }
            FakesDelegates.Func<System.Object, System.Boolean> handler = this.EqualsObject;
            if ((handler != null)) {
                return handler(o);
            }
            if (this.___callBase) {
                return base.Equals(o);
            }
            else {
                // The argument o is not passed on, so a behaviour deciding the result sees only
                // the name "Equals".
                return this.InstanceBehavior.Result<StubExpandedProductParsedResult, System.Boolean>(this, "Equals");
            }
        }
        
        /// <summary>Returns the hash code for this instance.</summary>
        /// <returns>Sets the stub delegate that implements the method ZXing.Client.Result.ExpandedProductParsedResult.GetHashCode</returns>
        public override System.Int32 GetHashCode() {
            IStubObserver observer = this.InstanceObserver;
            if ((observer != null)) {
                FakesDelegates.Func<System.Int32> currentMethod = new FakesDelegates.Func<System.Int32>(this.GetHashCode);
                observer.Enter(typeof(ExpandedProductParsedResult), currentMethod);
            }
            FakesDelegates.Func<System.Int32> handler = this.GetHashCode01;
            if ((handler != null)) {
                return handler();
            }
            if (this.___callBase) {
                return base.GetHashCode();
            }
            else {
                return this.InstanceBehavior.Result<StubExpandedProductParsedResult, System.Int32>(this, "GetHashCode");
            }
        }
        
        private void InitializeStub() {
        }
        
        /// <summary>Gets or sets the instance behavior.</summary>
        public IStubBehavior InstanceBehavior {
            get {
                // A null field means no behaviour of its own, and the current global behaviour is
                // used. Assigning null therefore undoes a per-instance setting.
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public IStubObserver InstanceObserver {
            get {
                // A null field falls back to the global observer. If that is also null, calls go
                // unreported, which is why each member checks for null first.
                return StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
        
        /// <summary>Returns a string that represents the current object.</summary>
        /// <returns>Sets the stub delegate that implements the method ZXing.Client.Result.ParsedResult.ToString</returns>
        public override System.String ToString() {
            IStubObserver observer = this.InstanceObserver;
            if ((observer != null)) {
                FakesDelegates.Func<System.String> currentMethod = new FakesDelegates.Func<System.String>(this.ToString);
                // The observer is told the call belongs to ParsedResult rather than
                // ExpandedProductParsedResult, because ToString is stubbed as ParsedResult's
                // member.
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
                return this.InstanceBehavior.Result<StubExpandedProductParsedResult, System.String>(this, "ToString");
            }
        }
    }
}
