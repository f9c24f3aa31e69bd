/*
 * StubOneDReader subclasses OneDReader so a test can replace decode, decodeRow and reset one at a
 * time by assigning the public delegate fields. Each override works in the same order. It first
 * reports the call to the instance observer when one is available. It then runs the matching
 * delegate if that is set, otherwise calls the base member when CallBase is true, and otherwise
 * asks InstanceBehavior for the outcome. A set delegate therefore wins over CallBase, and
 * decodeRow has no CallBase step at all. The observer, the behavior and the CallBase flag are
 * per-instance state shared by all three overrides.
 */
namespace ZXing.OneD.Fakes
{
    using ZXing;
    using ZXing.Common;
    using System;
    using System.Collections.Generic;
    using FakesDelegates = global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates;
    
    
    /// <summary>Stub type of ZXing.OneD.OneDReader </summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Stub of OneDReader")]
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.OneD.OneDReader))]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class StubOneDReader : global::ZXing.OneD.OneDReader, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.OneD.OneDReader>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub {
        
        /// <summary>
        /// Backing store for InstanceBehavior. It stays null until a test assigns it, so reads go
        /// through StubBehaviors.GetValueOrCurrent with a null argument until then.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Backing store for InstanceObserver. The overrides never read it directly; they always go
        /// through the InstanceObserver getter and its StubObservers.GetValueOrCurrent call.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>
        /// Defaults to false, so a new stub does not reach the real OneDReader code. decode and
        /// reset consult this flag only after finding their delegate field null.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>Sets the stub of OneDReader.decode(ZXing.BinaryBitmap image, System.Collections.Generic.IDictionary`2[ZXing.DecodeHintType,System.Object] hints)</summary>
        public FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> DecodeBinaryBitmapIDictionaryOfDecodeHintTypeObject;
        
        /// <summary>Sets the stub of OneDReader.decodeRow(System.Int32 rowNumber, ZXing.Common.BitArray row, System.Collections.Generic.IDictionary`2[ZXing.DecodeHintType,System.Object] hints)</summary>
        public FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> DecodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject;
        
        /// <summary>Sets the stub of OneDReader.reset()</summary>
        public FakesDelegates.Action Reset;
        
        /// <summary>Initializes a new instance of the <see cref="StubOneDReader"/> class.</summary>
        public StubOneDReader() {
            // InitializeStub has an empty body, so a new stub starts with all three delegate
            // fields null, no stored behavior or observer, and CallBase false.
            this.InitializeStub();
        }
        
        /// <summary>Gets or sets a value indicating whether the partial stub calls into the base class when a method does not have a behavior associated with it.</summary>
        /// <value><see langword="true" /> if the base class should be called; otherwise, <see langword="false" />.</value>
        public bool CallBase {
            get {
                return this.___callBase;
            }
            set {
                this.___callBase = value;
            }
        }
        
        /// <summary>Initializes the stub.</summary>
        private void InitializeStub() {
        }
        
        /// <summary>Gets or sets the instance behavior.</summary>
        /// <value>The instance behavior.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior {
            // The stored field is resolved on every read, so assigning null later sends reads back
            // through GetValueOrCurrent instead of leaving a null behavior in place.
            get {
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set {
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        /// <value>The instance observer.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver {
            // Like InstanceBehavior, this getter resolves the stored field on each read; the
            // overrides reach it through the IStubObservable cast.
            get {
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
        
        /// <summary>Returns the decode.</summary>
        /// <returns>The <see cref="ZXing.Result" />.</returns>
        public override global::ZXing.Result decode(global::ZXing.BinaryBitmap image, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object> hints) {
            // Read through the IStubObservable view so the InstanceObserver getter and its
            // fallback apply. A null result means the call is not reported.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((observer != null)) {
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> message;
                // The delegate is bound to this override and is only handed to the observer, not
                // invoked, so the observer sees which method was called alongside the raw image
                // and hints.
                message = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(this.decode);
                observer.Enter(typeof(global::ZXing.OneD.OneDReader), message, image, hints);
            }
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> expectation;
            // Copied to a local before the null check, so the delegate that was tested is the same
            // one that gets invoked.
            expectation = this.DecodeBinaryBitmapIDictionaryOfDecodeHintTypeObject;
            if ((expectation != null)) {
                return expectation(image, hints);
            }
            // Reached only when no delegate is set. A non-null
            // DecodeBinaryBitmapIDictionaryOfDecodeHintTypeObject takes priority even when
            // CallBase is true.
            if (this.___callBase) {
                return base.decode(image, hints);
            }
            // With neither a delegate nor CallBase, InstanceBehavior decides the outcome,
            // receiving this stub and the name "decode".
            return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<global::ZXing.OneD.Fakes.StubOneDReader, global::ZXing.Result>(this, "decode");
        }
        
        /// <summary>Returns the decodeRow.</summary>
        /// <returns>The <see cref="ZXing.Result" />.</returns>
        public override global::ZXing.Result decodeRow(int rowNumber, global::ZXing.Common.BitArray row, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object> hints) {
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((observer != null)) {
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> message;
                message = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(this.decodeRow);
                // The arguments are passed after the bound delegate in call order: rowNumber, row,
                // hints.
                observer.Enter(typeof(global::ZXing.OneD.OneDReader), message, rowNumber, row, hints);
            }
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> expectation;
            expectation = this.DecodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject;
            // decodeRow has no CallBase check, so setting CallBase has no effect on it. Without
            // this delegate, the result always comes from InstanceBehavior under the name
            // "decodeRow".
            if ((expectation != null)) {
                return expectation(rowNumber, row, hints);
            }
            return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<global::ZXing.OneD.Fakes.StubOneDReader, global::ZXing.Result>(this, "decodeRow");
        }
        
        /// <summary>Performs the reset.</summary>
        public override void reset() {
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((observer != null)) {
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action message;
                message = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action(this.reset);
                // reset takes no arguments, so only the declaring type and the bound delegate are
                // reported.
                observer.Enter(typeof(global::ZXing.OneD.OneDReader), message);
            }
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action expectation;
            expectation = this.Reset;
            if ((expectation != null)) {
                // The early return keeps a delegate-handled reset from also running the base reset
                // or the behavior's VoidResult.
                expectation();
                return;
            }
            if (this.___callBase) {
                // The return after the base call keeps InstanceBehavior.VoidResult from also
                // running when CallBase is true.
                base.reset();
                return;
            }
            ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.VoidResult<global::ZXing.OneD.Fakes.StubOneDReader>(this, "reset");
        }
    }
}
