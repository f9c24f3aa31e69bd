/*
 * Subclasses GlobalHistogramBinarizer so a test can control what its BlackMatrix and
 * LuminanceSource getters return. Both getters follow the same order. First they notify the
 * instance observer if one is present. Then they call the matching delegate field if it is set.
 * Failing that, they call the real base getter when CallBase is true, and otherwise ask the
 * instance behavior for a result. The observer, the behavior and the CallBase flag are per-stub
 * state, held in private fields and exposed through public properties.
 */
namespace ZXing.Common.Fakes
{
    /// <summary>Stub type of ZXing.Common.GlobalHistogramBinarizer </summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute(@"Stub of GlobalHistogramBinarizer")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Common.GlobalHistogramBinarizer))]
    public class StubGlobalHistogramBinarizer : global::ZXing.Common.GlobalHistogramBinarizer, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.Common.GlobalHistogramBinarizer>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        /// <summary>Sets the stub of GlobalHistogramBinarizer.BlackMatrix()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix> BlackMatrixGet;
        
        /// <summary>Sets the stub of Binarizer.CreateBinarizer(LuminanceSource source)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Binarizer> CreateBinarizerLuminanceSource;
        
        /// <summary>Sets the stub of Binarizer.getBlackRow(int y, BitArray row)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::ZXing.Common.BitArray> GetBlackRowInt32BitArray;
        
        /// <summary>Sets the stub of Binarizer.LuminanceSource()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> LuminanceSourceGet;
        
        /// <summary>
        /// Starts out false, so a getter with no delegate uses the instance behavior rather than
        /// the real binarizer until CallBase is set to true.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Null until assigned. InstanceBehavior then passes null on to
        /// StubBehaviors.GetValueOrCurrent.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Null until assigned. InstanceObserver passes the field through
        /// StubObservers.GetValueOrCurrent, so the getters may still receive an observer.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>Initializes a new instance</summary>
        public StubGlobalHistogramBinarizer(global::ZXing.LuminanceSource source) : 
                base(source)
        {
            // Runs after the base constructor has received source. The call has no effect here
            // because InitializeStub has an empty body.
            this.InitializeStub();
        }
        
        /// <summary>Sets the stub of GlobalHistogramBinarizer.BlackMatrix()</summary>
        public override global::ZXing.Common.BitMatrix BlackMatrix
        {
            get
            {
                // The observer is read through the InstanceObserver property rather than the raw
                // field, so the GetValueOrCurrent lookup applies.
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver fakesObserver = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((fakesObserver != null))
                {
                    // The delegate passed to Enter stands for the BlackMatrix getter on
                    // GlobalHistogramBinarizer. A getter has no arguments, so none are passed.
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix> callEnterDel_ = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix>), this, typeof(global::ZXing.Common.GlobalHistogramBinarizer), "BlackMatrix", true, typeof(global::ZXing.Common.BitMatrix))));
                    // Enter runs before any stub logic, so the observer sees the call even when a
                    // delegate or the behavior then answers it.
                    fakesObserver.Enter(typeof(global::ZXing.Common.GlobalHistogramBinarizer), callEnterDel_);
                }
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix> fakesDelegate = this.BlackMatrixGet;
                // A delegate that is set takes priority over CallBase; both the base getter and
                // the instance behavior are then skipped.
                if ((fakesDelegate != null))
                {
                    return fakesDelegate();
                }
                if (this.___callBase)
                {
                    // Reached only when no delegate is set and CallBase is true.
                    return base.BlackMatrix;
                }
                else
                {
                    // get_BlackMatrix is the accessor's runtime name, and the behavior receives it
                    // to identify which member it must answer for.
                    return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<StubGlobalHistogramBinarizer, global::ZXing.Common.BitMatrix>(this, @"get_BlackMatrix");
                }
            }
        }
        
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase
        {
            get
            {
                // Plain field access with no side effects. The flag is checked on every getter
                // call, so changing it takes effect at once.
                return this.___callBase;
            }
            set
            {
                this.___callBase = value;
            }
        }
        
        /// <summary>Initializes the stub</summary>
        private void InitializeStub()
        {
        }
        
        /// <summary>Gets or sets the instance behavior.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                // When the field is null, GetValueOrCurrent supplies the behavior instead.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                // Assigning null makes the getter go back to the GetValueOrCurrent fallback.
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                // Both getters read the observer through this property, so a value set here
                // applies to their next call.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                this.___instanceObserver = value;
            }
        }
        
        /// <summary>Sets the stub of Binarizer.LuminanceSource()</summary>
        public override global::ZXing.LuminanceSource LuminanceSource
        {
            // Same order as BlackMatrix: observer, then delegate, then base or behavior.
            get
            {
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver fakesObserver = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((fakesObserver != null))
                {
                    // The bound member is declared on Binarizer, not GlobalHistogramBinarizer, so
                    // the observer is told the base type.
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> callEnterDel_ = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource>), this, typeof(global::ZXing.Binarizer), "LuminanceSource", true, typeof(global::ZXing.LuminanceSource))));
                    fakesObserver.Enter(typeof(global::ZXing.Binarizer), callEnterDel_);
                }
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> fakesDelegate = this.LuminanceSourceGet;
                if ((fakesDelegate != null))
                {
                    // The LuminanceSourceGet delegate overrides the source given to the
                    // constructor.
                    return fakesDelegate();
                }
                if (this.___callBase)
                {
                    // Returns the real property when no delegate is set and CallBase is true.
                    return base.LuminanceSource;
                }
                else
                {
                    // get_LuminanceSource identifies the property to the behavior, which chooses
                    // the value.
                    return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<StubGlobalHistogramBinarizer, global::ZXing.LuminanceSource>(this, @"get_LuminanceSource");
                }
            }
        }
    }
}
