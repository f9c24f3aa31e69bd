using System;

namespace ZXing.Fakes
{
    /// <summary>Stub type of ZXing.Binarizer</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Binarizer))]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Stub of Binarizer")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public class StubBinarizer : global::ZXing.Binarizer, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.Binarizer>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        /// <summary>Behavior used when this instance is called</summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior = null;
        /// <summary>Observer used to notify interaction when this instance is called</summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver = null;
        /// <summary>Value that indicates whether the default behavior of this instance should be to call the base methods</summary>
        private bool ___callBase;

        /// <summary>Initializes a new instance of the <see cref="ZXing.Fakes.StubBinarizer" />
        /// class.</summary>
        /// <param name="source">Value for source.</param>
        public StubBinarizer(global::ZXing.LuminanceSource source)
            : base(source)
        {
            // The source goes straight to the base constructor. As in the luminance stub, no
            // delegate is set yet, so overridden members reached during construction fall to
            // InstanceBehavior.
            this.InitializeStub();
        }

        /// <summary>Gets or sets the BlackMatrix test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix> BlackMatrixGet;
        /// <summary>Sets the stub of Binarizer.BlackMatrix</summary>
        public override global::ZXing.Common.BitMatrix BlackMatrix
        {
            get
            {
                // The observer hears of the read before BlackMatrixGet runs, so reads answered by
                // a delegate are still recorded.
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix>), this, typeof(global::ZXing.Binarizer), "BlackMatrix", true, typeof(global::ZXing.Common.BitMatrix));
                    observer.Enter(typeof(global::ZXing.Binarizer), currentMethod);
                }
                if (this.BlackMatrixGet != null)
                    return this.BlackMatrixGet();
                // BlackMatrix has no base branch. Without BlackMatrixGet, CallBase has no effect
                // and the result always comes from InstanceBehavior.
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBinarizer, global::ZXing.Common.BitMatrix>(this, "get_BlackMatrix");
            }
        }

        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase
        {
            // CallBase reaches the base only for LuminanceSource. BlackMatrix, createBinarizer and
            // getBlackRow fall to InstanceBehavior whenever their delegates are unset.
            get { return ___callBase; }
            set { ___callBase = value; }
        }
        /// <summary>Gets the createBinarizer(LuminanceSource) method hook.</summary>
        /// <value>Delegate used to control what the stub does when the createBinarizer(LuminanceSource) method is called.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Binarizer> CreateBinarizerLuminanceSource;
        /// <summary>Sets the stub of Binarizer.createBinarizer(LuminanceSource source)</summary>
        public override global::ZXing.Binarizer createBinarizer(global::ZXing.LuminanceSource source)
        {
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // The method group identifies the member, and source is recorded as passed, null
                // included.
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Binarizer> action = this.createBinarizer;
                observer.Enter(typeof(global::ZXing.Binarizer), action, source);
            }
            if (this.CreateBinarizerLuminanceSource != null)
                return this.CreateBinarizerLuminanceSource(source);
            // There is no base branch, so CallBase does not apply; without
            // CreateBinarizerLuminanceSource the behavior decides the result.
            return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBinarizer, global::ZXing.Binarizer>(this, "createBinarizer");
        }

        /// <summary>Gets the getBlackRow(Int32, ZXing.Common.BitArray) method hook.</summary>
        /// <value>Delegate used to control what the stub does when the getBlackRow(Int32, ZXing.Common.BitArray) method is called.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::ZXing.Common.BitArray> GetBlackRowInt32BitArray;
        /// <summary>Sets the stub of Binarizer.getBlackRow(Int32 y, ZXing.Common.BitArray row)</summary>
        public override global::ZXing.Common.BitArray getBlackRow(int y, global::ZXing.Common.BitArray row)
        {
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::ZXing.Common.BitArray> action = this.getBlackRow;
                // The caller's row goes to the observer and to the delegate unchanged. Whether it
                // is filled, reused or replaced is up to the handler.
                observer.Enter(typeof(global::ZXing.Binarizer), action, y, row);
            }
            if (this.GetBlackRowInt32BitArray != null)
                return this.GetBlackRowInt32BitArray(y, row);
            // There is no base branch here either; with no GetBlackRowInt32BitArray, the row comes
            // from InstanceBehavior.
            return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBinarizer, global::ZXing.Common.BitArray>(this, "getBlackRow");
        }

        /// <summary>Initializes the stub</summary>
        private void InitializeStub()
        {
        }
        /// <summary>Gets or sets the behavior of the stub.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            // A null field falls back to the shared current behavior, so assigning null restores
            // the default.
            get { return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(___instanceBehavior); }
            set { ___instanceBehavior = value; }
        }
        /// <summary>Gets or sets the observer of the stub.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            // The observer falls back the same way; with none set at either level, calls go
            // unrecorded.
            get { return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(___instanceObserver); }
            set { ___instanceObserver = value; }
        }
        /// <summary>Gets or sets the LuminanceSource test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> LuminanceSourceGet;
        /// <summary>Sets the stub of Binarizer.LuminanceSource</summary>
        public override global::ZXing.LuminanceSource LuminanceSource
        {
            get
            {
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource>), this, typeof(global::ZXing.Binarizer), "LuminanceSource", true, typeof(global::ZXing.LuminanceSource));
                    observer.Enter(typeof(global::ZXing.Binarizer), currentMethod);
                }
                // Delegate first, then base under CallBase, then behavior; this is the only member
                // of this stub with a base branch.
                if (this.LuminanceSourceGet != null)
                    return this.LuminanceSourceGet();
                if (___callBase)
                    return base.LuminanceSource;
                // The accessor name get_LuminanceSource identifies the member to the behavior.
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBinarizer, global::ZXing.LuminanceSource>(this, "get_LuminanceSource");
            }
        }
    }
}
