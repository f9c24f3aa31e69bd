/*
 * Gives tests a concrete AbstractRSSReader whose decodeRow, reset and decode can be driven through
 * assignable delegate fields. Each override first reports the call to the instance observer, if
 * one is available, then runs the matching delegate when it is non-null. Otherwise reset and
 * decode fall back to the base implementation when CallBase is true. Each override finally asks
 * InstanceBehavior for the outcome; decodeRow has no CallBase branch.
 */
#pragma warning disable 1591

namespace ZXing.OneD.RSS.Fakes
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Stub type of ZXing.OneD.RSS.AbstractRSSReader</summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay("Stub of AbstractRSSReader")]
    [StubClass(typeof(global::ZXing.OneD.RSS.AbstractRSSReader))]
    public class StubAbstractRSSReader : global::ZXing.OneD.RSS.AbstractRSSReader, IStub<global::ZXing.OneD.RSS.AbstractRSSReader>, IStub, IStubObservable, IPartialStub {
        
        /// <summary>
        /// Defaults to false, so when no delegate is set, reset and decode skip the base class and
        /// go straight to InstanceBehavior.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Stays null until InstanceBehavior is set, and the getter then falls back to the current
        /// default behavior.
        /// </summary>
        private IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Stays null until InstanceObserver is set, and the getter then falls back to the current
        /// default observer.
        /// </summary>
        private IStubObserver ___instanceObserver;
        
        /// <summary>Creates an instance of type ZXing.OneD.RSS.AbstractRSSReader.</summary>
        public StubAbstractRSSReader() {
            // InitializeStub runs once per new stub, before any delegate field can be assigned.
            this.InitializeStub();
        }
        
        /// <summary>Indicates if stubs will call their base method if no stub delegate is available.</summary>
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
        
        /// <summary>Implementation of ZXing.OneD.RSS.AbstractRSSReader.decodeRow(System.Int32,ZXing.Common.BitArray,System.Collections.Generic.IDictionary`2<ZXing.DecodeHintType,System.Object>)</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> DecodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject;
        
        /// <summary>Implementation of ZXing.OneD.RSS.AbstractRSSReader.Reset()</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action Reset;
        
        /// <summary>Implementation of ZXing.Reader.decode(ZXing.BinaryBitmap,System.Collections.Generic.IDictionary`2<ZXing.DecodeHintType,System.Object>)</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, System.Object>, global::ZXing.Result> DecodeBinaryBitmapIDictionaryOfDecodeHintTypeObject;
        
        /// <summary>Gets or sets the stub behavior when calls are not handled by the configured stub delegates.</summary>
        public IStubBehavior InstanceBehavior {
            get {
                // GetValueOrCurrent returns the stored behavior, or the currently configured
                // default when the field is null.
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the stub observer that is called after a stubbed method is executed.</summary>
        public IStubObserver InstanceObserver {
            get {
                // Like the behavior getter, this returns the stored observer or the current
                // default, which may itself be null, so callers check for null.
                return StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
        
        /// <summary>Implementation of ZXing.OneD.RSS.AbstractRSSReader.decodeRow(System.Int32,ZXing.Common.BitArray,System.Collections.Generic.IDictionary`2<ZXing.DecodeHintType,System.Object>)</summary>
        public override global::ZXing.Result decodeRow(int rowNumber, global::ZXing.Common.BitArray row, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object> hints) {
            // Reading through IStubObservable reaches the same InstanceObserver property, so an
            // unset field still yields the default observer.
            IStubObserver observer = ((IStubObservable)(this)).InstanceObserver;
            if ((observer != null)) {
                // The observer is told of the call and its arguments before any delegate or
                // fallback runs, so the call is recorded even if the delegate then throws.
                observer.Enter(typeof(global::ZXing.OneD.RSS.AbstractRSSReader), new FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(this.decodeRow), rowNumber, row, hints);
            }
            // Copying the field to a local means the delegate that is invoked is the same one that
            // was just checked for null.
            var expectation = this.DecodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject;
            if ((expectation != null)) {
                return expectation(rowNumber, row, hints);
            }
            // With no delegate set, the result comes from InstanceBehavior, keyed by the method
            // name; CallBase is not consulted on this path.
            return ((IStub)(this)).InstanceBehavior.Result<StubAbstractRSSReader, global::ZXing.Result>(this, "decodeRow");
        }
        
        /// <summary>Implementation of ZXing.OneD.RSS.AbstractRSSReader.Reset()</summary>
        public override void reset() {
            IStubObserver observer = ((IStubObservable)(this)).InstanceObserver;
            if ((observer != null)) {
                observer.Enter(typeof(global::ZXing.OneD.RSS.AbstractRSSReader), new FakesDelegates.Action(this.reset));
            }
            // A delegate assigned to the Reset field takes priority over both the base method and
            // the behavior.
            var expectation = this.Reset;
            if ((expectation != null)) {
                expectation();
                // This return keeps the base call and the behavior fallback from also running
                // after the delegate.
                return;
            }
            // CallBase sends the call to AbstractRSSReader.reset only when no delegate was set.
            if (this.___callBase) {
                base.reset();
                return;
            }
            ((IStub)(this)).InstanceBehavior.VoidResult<StubAbstractRSSReader>(this, "reset");
        }
        
        /// <summary>Implementation of ZXing.Reader.decode(ZXing.BinaryBitmap,System.Collections.Generic.IDictionary`2<ZXing.DecodeHintType,System.Object>)</summary>
        public override global::ZXing.Result decode(global::ZXing.BinaryBitmap image, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object> hints) {
            // As in the other overrides, the observer is told of the call before anything else
            // runs.
            IStubObserver observer = ((IStubObservable)(this)).InstanceObserver;
            if ((observer != null)) {
                observer.Enter(typeof(global::ZXing.OneD.RSS.AbstractRSSReader), new FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(this.decode), image, hints);
            }
            // The decode delegate receives the image and hints unchanged and its Result is
            // returned as is.
            var expectation = this.DecodeBinaryBitmapIDictionaryOfDecodeHintTypeObject;
            if ((expectation != null)) {
                return expectation(image, hints);
            }
            // As in reset, CallBase is tried only after the delegate check, so a set delegate
            // always wins.
            if (this.___callBase) {
                return base.decode(image, hints);
            }
            // As a last resort, InstanceBehavior supplies the Result under the name "decode".
            return ((IStub)(this)).InstanceBehavior.Result<StubAbstractRSSReader, global::ZXing.Result>(this, "decode");
        }
    }
}
