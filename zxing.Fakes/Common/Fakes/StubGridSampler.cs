/*
 * Subclasses GridSampler so tests can replace both sampleGrid overloads with delegates, observe
 * their calls, or fall back to the real sampler or to an instance behavior. Each override first
 * reports the call and its boxed arguments to the instance observer, then uses its delegate field
 * if one is set. The overload that takes a PerspectiveTransform falls back to the base method when
 * CallBase is true. The overload that takes sixteen coordinates has no such branch and goes to the
 * instance behavior. Settings live in per-stub fields, so separate stubs are configured
 * independently.
 */
namespace ZXing.Common.Fakes
{
    /// <summary>Stub type of ZXing.Common.GridSampler </summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute(@"Stub of GridSampler")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Common.GridSampler))]
    public class StubGridSampler : global::ZXing.Common.GridSampler, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.Common.GridSampler>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        /// <summary>Sets the stub of GridSampler.sampleGrid(BitMatrix image, int dimensionX, int dimensionY, PerspectiveTransform transform)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::ZXing.Common.PerspectiveTransform, global::ZXing.Common.BitMatrix> SampleGridBitMatrixInt32Int32PerspectiveTransform;
        
        /// <summary>Sets the stub of GridSampler.sampleGrid(BitMatrix image, int dimensionX, int dimensionY, float p1ToX, float p1ToY, float p2ToX, float p2ToY, float p3ToX, float p3ToY, float p4ToX, float p4ToY, float p1FromX, float p1FromY, float p2FromX, float p2FromY, float p3FromX, float p3FromY, float p4FromX, float p4FromY)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::ZXing.Common.BitMatrix> SampleGridBitMatrixInt32Int32SingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingle;
        
        /// <summary>
        /// Starts out false. It is consulted only by the PerspectiveTransform overload of
        /// sampleGrid.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Null until assigned. InstanceBehavior then defers to StubBehaviors.GetValueOrCurrent.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Null until assigned. InstanceObserver defers to StubObservers.GetValueOrCurrent.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>Initializes a new instance</summary>
        public StubGridSampler() : 
                base()
        {
            // Runs after GridSampler's parameterless constructor. InitializeStub has an empty
            // body, so the call adds no setup.
            this.InitializeStub();
        }
        
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase
        {
            get
            {
                // Returns the stored flag with no side effects.
                return this.___callBase;
            }
            set
            {
                // Takes effect on the next call to the four-argument sampleGrid overload.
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
                // Setting null restores the GetValueOrCurrent fallback.
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                // Both sampleGrid overloads read the observer through this property.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                // Setting null leaves observer selection to GetValueOrCurrent.
                this.___instanceObserver = value;
            }
        }
        
        /// <summary>Sets the stub of GridSampler.sampleGrid(BitMatrix image, int dimensionX, int dimensionY, PerspectiveTransform transform)</summary>
        public override global::ZXing.Common.BitMatrix sampleGrid(global::ZXing.Common.BitMatrix image, global::System.Int32 dimensionX, global::System.Int32 dimensionY, global::ZXing.Common.PerspectiveTransform transform)
        {
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver fakesObserver = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((fakesObserver != null))
            {
                // Converting the method group to this exact Func type selects the four-argument
                // sampleGrid overload, not the float one, so the observer is handed the right
                // member.
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::ZXing.Common.PerspectiveTransform, global::ZXing.Common.BitMatrix> callEnterDel_ = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::ZXing.Common.PerspectiveTransform, global::ZXing.Common.BitMatrix>(this.sampleGrid);
                // Four slots, one per parameter in declaration order. dimensionX and dimensionY
                // are boxed as ints at indices 1 and 2.
                object[] inParams_ = new object[4];
                inParams_[0] = image;
                inParams_[1] = dimensionX;
                inParams_[2] = dimensionY;
                inParams_[3] = transform;
                // Enter runs before the delegate or any fallback, so the observer logs the call
                // even if what follows throws.
                fakesObserver.Enter(typeof(global::ZXing.Common.GridSampler), callEnterDel_, inParams_);
            }
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::ZXing.Common.PerspectiveTransform, global::ZXing.Common.BitMatrix> fakesDelegate = this.SampleGridBitMatrixInt32Int32PerspectiveTransform;
            if ((fakesDelegate != null))
            {
                // The arguments are forwarded unchanged, and the delegate's return value is passed
                // back as it is.
                return fakesDelegate(image, dimensionX, dimensionY, transform);
            }
            if (this.___callBase)
            {
                // The real GridSampler logic runs only when no delegate is set and CallBase is
                // true.
                return base.sampleGrid(image, dimensionX, dimensionY, transform);
            }
            else
            {
                // Both overloads report the same name, sampleGrid, to the behavior, so the name
                // alone does not tell them apart.
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<StubGridSampler, global::ZXing.Common.BitMatrix>(this, @"sampleGrid");
            }
        }
        
        /// <summary>Sets the stub of GridSampler.sampleGrid(BitMatrix image, int dimensionX, int dimensionY, float p1ToX, float p1ToY, float p2ToX, float p2ToY, float p3ToX, float p3ToY, float p4ToX, float p4ToY, float p1FromX, float p1FromY, float p2FromX, float p2FromY, float p3FromX, float p3FromY, float p4FromX, float p4FromY)</summary>
        public override global::ZXing.Common.BitMatrix sampleGrid(global::ZXing.Common.BitMatrix image, global::System.Int32 dimensionX, global::System.Int32 dimensionY, global::System.Single p1ToX, global::System.Single p1ToY, global::System.Single p2ToX, global::System.Single p2ToY, global::System.Single p3ToX, global::System.Single p3ToY, global::System.Single p4ToX, global::System.Single p4ToY, global::System.Single p1FromX, global::System.Single p1FromY, global::System.Single p2FromX, global::System.Single p2FromY, global::System.Single p3FromX, global::System.Single p3FromY, global::System.Single p4FromX, global::System.Single p4FromY)
        {
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver fakesObserver = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((fakesObserver != null))
            {
                // Converting the method group to this 19-argument Func type selects the float
                // overload of sampleGrid.
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::ZXing.Common.BitMatrix> callEnterDel_ = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::ZXing.Common.BitMatrix>(this.sampleGrid);
                // 19 slots: the image, two dimensions, then 16 floats. The floats are four points
                // with x and y each for the To side (8) and again for the From side (8); 1 + 2 + 8
                // + 8 = 19.
                object[] inParams_ = new object[19];
                inParams_[0] = image;
                inParams_[1] = dimensionX;
                inParams_[2] = dimensionY;
                // The To coordinates fill indices 3 to 10 and the From coordinates fill 11 to 18,
                // in the same p1 to p4, x-then-y order as the parameter list.
                inParams_[3] = p1ToX;
                inParams_[4] = p1ToY;
                inParams_[5] = p2ToX;
                inParams_[6] = p2ToY;
                inParams_[7] = p3ToX;
                inParams_[8] = p3ToY;
                inParams_[9] = p4ToX;
                inParams_[10] = p4ToY;
                inParams_[11] = p1FromX;
                inParams_[12] = p1FromY;
                inParams_[13] = p2FromX;
                inParams_[14] = p2FromY;
                inParams_[15] = p3FromX;
                inParams_[16] = p3FromY;
                inParams_[17] = p4FromX;
                inParams_[18] = p4FromY;
                // Enter receives the whole array, so an observer can read every coordinate by
                // index.
                fakesObserver.Enter(typeof(global::ZXing.Common.GridSampler), callEnterDel_, inParams_);
            }
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::System.Int32, global::System.Int32, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::System.Single, global::ZXing.Common.BitMatrix> fakesDelegate = this.SampleGridBitMatrixInt32Int32SingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingle;
            if ((fakesDelegate != null))
            {
                // All 19 arguments are passed on in declaration order. A replacement delegate must
                // therefore list the To coordinates before the From coordinates.
                return fakesDelegate(image, dimensionX, dimensionY, p1ToX, p1ToY, p2ToX, p2ToY, p3ToX, p3ToY, p4ToX, p4ToY, p1FromX, p1FromY, p2FromX, p2FromY, p3FromX, p3FromY, p4FromX, p4FromY);
            }
            else
            {
                // Unlike the four-argument overload, this path has no CallBase branch. Without a
                // delegate it goes straight to the instance behavior, even when CallBase is true.
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<StubGridSampler, global::ZXing.Common.BitMatrix>(this, @"sampleGrid");
            }
        }
    }
}
