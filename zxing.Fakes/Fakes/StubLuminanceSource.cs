/*
 * Stands in for a LuminanceSource in tests, and every overridden member sends a call through the
 * same chain. First the instance observer, if one is present, is told of the call. Next, a
 * delegate field that a test may assign supplies the result. Failing that, the base implementation
 * runs when CallBase is true, and otherwise the instance behavior produces the result. Height and
 * Width can also become plain stored values through a holder that their getter and setter share,
 * while Matrix and getRow lack the base step entirely.
 */
using System;
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing;
namespace ZXing.Fakes
{
    /// <summary>
    /// Stub type of ZXing.LuminanceSource
    /// </summary>
    [DebuggerDisplay("Stub of LuminanceSource")]
    [DebuggerNonUserCode]
    [StubClass(typeof(LuminanceSource))]
    public class StubLuminanceSource : LuminanceSource, IStub<LuminanceSource>, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, IStubObservable, IPartialStub
    {
        #region PartialBehavior stub behavior implementation
        /// <summary>
        /// False by default, so no member reaches the LuminanceSource implementation unless a test
        /// sets CallBase. It is checked after the delegate fields, so an assigned delegate still
        /// takes priority over the base class.
        /// </summary>
        bool ___callBase;
        /// <summary>
        /// Null leaves the stub on whichever behavior is current at the time of each call, because
        /// the InstanceBehavior getter resolves it through StubBehaviors.GetValueOrCurrent.
        /// </summary>
        IStubBehavior ___instanceBehavior;
        /// <summary>
        /// Resolved the same way as the behavior, and every member tests the resolved observer for
        /// null before notifying it, so an absent observer just skips that step.
        /// </summary>
        IStubObserver ___instanceObserver;
        /// <summary>Gets and sets a value indicating whether the base class method should be called.</summary>
        public bool CallBase
        {
            get { return ___callBase; }
            set { ___callBase = value; }
        }
        /// <summary>Gets or sets the instance behavior.</summary>
        public IStubBehavior InstanceBehavior
        {
            // Read afresh on each call that falls through to the behavior, so replacing it later
            // changes the results of calls made from then on.
            get { return StubBehaviors.GetValueOrCurrent(___instanceBehavior); }
            set { ___instanceBehavior = value; }
        }
        /// <summary>Gets or sets the instance observer.</summary>
        public IStubObserver InstanceObserver
        {
            get { return StubObservers.GetValueOrCurrent(___instanceObserver); }
            set { ___instanceObserver = value; }
        }
        #endregion

        void InitializeStub()
        {
        }
        /// <summary>Initializes a new instance</summary>
        public StubLuminanceSource(Int32 width, Int32 height)
            : base(width, height)
        {
            this.InitializeStub();
        }
        /// <summary>Sets the stub of LuminanceSource.CropSupported()</summary>
        public FakesDelegates.Func<Boolean> CropSupportedGet;
        /// <summary>Sets the stub of LuminanceSource.Height()</summary>
        public FakesDelegates.Func<Int32> HeightGet;
        /// <summary>Sets the stub of LuminanceSource.Height()</summary>
        public FakesDelegates.Action<Int32> HeightSetInt32;
        /// <summary>Sets the stub of LuminanceSource.InversionSupported()</summary>
        public FakesDelegates.Func<Boolean> InversionSupportedGet;
        /// <summary>Sets the stub of LuminanceSource.Matrix()</summary>
        public FakesDelegates.Func<Byte[]> MatrixGet;
        /// <summary>Sets the stub of LuminanceSource.RotateSupported()</summary>
        public FakesDelegates.Func<Boolean> RotateSupportedGet;
        /// <summary>Sets the stub of LuminanceSource.ToString()</summary>
        public FakesDelegates.Func<String> ToString01;
        /// <summary>Sets the stub of LuminanceSource.Width()</summary>
        public FakesDelegates.Func<Int32> WidthGet;
        /// <summary>Sets the stub of LuminanceSource.Width()</summary>
        public FakesDelegates.Action<Int32> WidthSetInt32;
        /// <summary>Sets the stub of LuminanceSource.crop(Int32 left, Int32 top, Int32 width, Int32 height)</summary>
        public FakesDelegates.Func<Int32, Int32, Int32, Int32, LuminanceSource> CropInt32Int32Int32Int32;
        /// <summary>Sets the stub of LuminanceSource.getRow(Int32 y, Byte[] row)</summary>
        public FakesDelegates.Func<Int32, Byte[], Byte[]> GetRowInt32ByteArray;
        /// <summary>Sets the stub of LuminanceSource.invert()</summary>
        public FakesDelegates.Func<LuminanceSource> Invert;
        /// <summary>Sets the stub of LuminanceSource.rotateCounterClockwise()</summary>
        public FakesDelegates.Func<LuminanceSource> RotateCounterClockwise;
        /// <summary>Sets the stub of LuminanceSource.rotateCounterClockwise45()</summary>
        public FakesDelegates.Func<LuminanceSource> RotateCounterClockwise45;
        /// <summary>Sets the stub of LuminanceSource.CropSupported</summary>
        /// <returns>The logical setting for if cropping is supported.</returns>
        public override Boolean CropSupported
        {
            get
            {
                // Read through the IStubObservable interface rather than the field, so an unset
                // field still yields the observer that is current at call time.
                IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((object)instanceObserver != null)
                {
                    // A property has no method group to pass, so its getter is bound by name into
                    // a Func<Boolean>. The true argument selects the get accessor, and the
                    // observer receives that delegate as the record of the call.
                    Delegate propertyDelegate = StubRuntime.BindProperty(typeof(FakesDelegates.Func<Boolean>), this, typeof(LuminanceSource), "CropSupported", true, typeof(Boolean));
                    instanceObserver.Enter(typeof(LuminanceSource), propertyDelegate);
                }
                // Reading the field once into a local means that a test clearing the field on
                // another thread between the null check and the call cannot cause a
                // NullReferenceException.
                FakesDelegates.Func<Boolean> cropSupportedGet = this.CropSupportedGet;
                if ((object)cropSupportedGet != null)
                {
                    return cropSupportedGet();
                }
                // Only reached when no delegate is assigned; with CallBase true it returns
                // LuminanceSource's own answer.
                if (this.___callBase)
                {
                    return base.CropSupported;
                }
                // Last resort: the behavior decides the value, keyed by the accessor name
                // get_CropSupported.
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, Boolean>(this, "get_CropSupported");
            }
        }
        /// <summary>Gets or sets the backing field for Height that enables the property to behave like an automatic property.</summary>
        public void AttachBackingFieldToHeight()
        {
            // Fetched before the checks, so the behavior in force at call time is the one asked
            // for a starting value.
            IStubBehavior instanceBehavior = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior;
            Int32 valueToBack;
            // Turns Height into a stored value only when nothing else handles it: both delegates
            // unset, CallBase false, and the behavior supplying a value. After success both
            // delegates are set, so later calls fail the first test and the holder is never
            // replaced.
            if (this.HeightGet is null && this.HeightSetInt32 is null && !this.___callBase && instanceBehavior.TryGetValue<Int32>(this, out valueToBack))
            {
                // The getter and setter made below share this one holder, so a value written
                // through the setter is what the getter returns next. For example, a behavior
                // giving 0, then Height set to 480, then Height read yields 480.
                StubValueHolder<Int32> valueHolder = new StubValueHolder<Int32>(valueToBack);
                this.HeightGet = valueHolder.GetGetter();
                this.HeightSetInt32 = valueHolder.GetSetter();
            }
        }
        /// <summary>Sets the stub of LuminanceSource.Height</summary>
        /// <returns>Get the height.</returns>
        public override Int32 Height
        {
            get
            {
                // Runs before the observer and delegate steps, so on the first access a freshly
                // attached HeightGet already answers this very read.
                this.AttachBackingFieldToHeight();
                IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((object)instanceObserver != null)
                {
                    Delegate propertyDelegate = StubRuntime.BindProperty(typeof(FakesDelegates.Func<Int32>), this, typeof(LuminanceSource), "Height", true, typeof(Int32));
                    instanceObserver.Enter(typeof(LuminanceSource), propertyDelegate);
                }
                FakesDelegates.Func<Int32> heightGet = this.HeightGet;
                if ((object)heightGet != null)
                {
                    return heightGet();
                }
                if (this.___callBase)
                {
                    return base.Height;
                }
                // Reached only when no value holder was attached and CallBase is false.
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, Int32>(this, "get_Height");
            }
            protected set
            {
                // Attaching here as well means a first write, not only a first read, lands in the
                // shared holder.
                this.AttachBackingFieldToHeight();
                IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((object)instanceObserver != null)
                {
                    // The false argument binds the set accessor into an Action<Int32>, and the
                    // written value is handed to the observer alongside it.
                    Delegate propertyDelegate = StubRuntime.BindProperty(typeof(FakesDelegates.Action<Int32>), this, typeof(LuminanceSource), "Height", false, typeof(Int32));
                    instanceObserver.Enter(typeof(LuminanceSource), propertyDelegate, value);
                }
                FakesDelegates.Action<Int32> heightSetInt32 = this.HeightSetInt32;
                if ((object)heightSetInt32 != null)
                {
                    // When a holder is attached this stores the value, and the return skips both
                    // the base setter and the behavior.
                    heightSetInt32(value);
                    return;
                }
                if (this.___callBase)
                {
                    // Writes through LuminanceSource's protected setter, so with CallBase set
                    // Height behaves as the base class defines it.
                    base.Height = value;
                    return;
                }
                ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubLuminanceSource>(this, "set_Height");
            }
        }
        /// <summary>Sets the stub of LuminanceSource.InversionSupported</summary>
        /// <returns>The invertion support.</returns>
        public override Boolean InversionSupported
        {
            get
            {
                IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((object)instanceObserver != null)
                {
                    Delegate propertyDelegate = StubRuntime.BindProperty(typeof(FakesDelegates.Func<Boolean>), this, typeof(LuminanceSource), "InversionSupported", true, typeof(Boolean));
                    instanceObserver.Enter(typeof(LuminanceSource), propertyDelegate);
                }
                FakesDelegates.Func<Boolean> inversionSupportedGet = this.InversionSupportedGet;
                if ((object)inversionSupportedGet != null)
                {
                    return inversionSupportedGet();
                }
                if (this.___callBase)
                {
                    return base.InversionSupported;
                }
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, Boolean>(this, "get_InversionSupported");
            }
        }
        /// <summary>Sets the stub of LuminanceSource.Matrix</summary>
        /// <returns>The luminance values</returns>
        public override Byte[] Matrix
        {
            get
            {
                IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((object)instanceObserver != null)
                {
                    Delegate propertyDelegate = StubRuntime.BindProperty(typeof(FakesDelegates.Func<Byte[]>), this, typeof(LuminanceSource), "Matrix", true, typeof(Byte[]));
                    instanceObserver.Enter(typeof(LuminanceSource), propertyDelegate);
                }
                // Unlike most members there is no CallBase branch here, so a missing MatrixGet
                // always falls to the behavior, even when CallBase is true.
                FakesDelegates.Func<Byte[]> matrixGet = this.MatrixGet;
                if ((object)matrixGet != null)
                {
                    return matrixGet();
                }
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, Byte[]>(this, "get_Matrix");
            }
        }
        /// <summary>Sets the stub of LuminanceSource.RotateSupported</summary>
        /// <returns>The logical setting for if rotation is supported.</returns>
        public override Boolean RotateSupported
        {
            get
            {
                IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((object)instanceObserver != null)
                {
                    Delegate propertyDelegate = StubRuntime.BindProperty(typeof(FakesDelegates.Func<Boolean>), this, typeof(LuminanceSource), "RotateSupported", true, typeof(Boolean));
                    instanceObserver.Enter(typeof(LuminanceSource), propertyDelegate);
                }
                FakesDelegates.Func<Boolean> rotateSupportedGet = this.RotateSupportedGet;
                if ((object)rotateSupportedGet != null)
                {
                    return rotateSupportedGet();
                }
                if (this.___callBase)
                {
                    return base.RotateSupported;
                }
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, Boolean>(this, "get_RotateSupported");
            }
        }
        /// <summary>Sets the stub of LuminanceSource.ToString()</summary>
        /// <returns>An ASCII luminance map.</returns>
        public override String ToString()
        {
            IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((object)instanceObserver != null)
            {
                // ToString is a method, so its method group converts directly to a Func<String>
                // bound to this instance and no property binding is needed; the observer gets a
                // delegate to this override.
                FakesDelegates.Func<String> act = this.ToString;
                instanceObserver.Enter(typeof(LuminanceSource), act);
            }
            FakesDelegates.Func<String> toString01 = this.ToString01;
            if ((object)toString01 != null)
            {
                return toString01();
            }
            if (this.___callBase)
            {
                return base.ToString();
            }
            // The behavior is keyed by the plain method name here, not by an accessor name as it
            // is for properties.
            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, String>(this, "ToString");
        }
        /// <summary>Gets or sets the backing field for Width that enables the property to behave like an automatic property.</summary>
        public void AttachBackingFieldToWidth()
        {
            IStubBehavior instanceBehavior = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior;
            Int32 valueToBack;
            // Same gating as for Height, but Width gets its own holder, so the two dimensions are
            // stored independently of each other.
            if (this.WidthGet is null && this.WidthSetInt32 is null && !this.___callBase && instanceBehavior.TryGetValue<Int32>(this, out valueToBack))
            {
                StubValueHolder<Int32> valueHolder = new StubValueHolder<Int32>(valueToBack);
                this.WidthGet = valueHolder.GetGetter();
                this.WidthSetInt32 = valueHolder.GetSetter();
            }
        }
        /// <summary>Sets the stub of LuminanceSource.Width</summary>
        /// <returns>Get the width.</returns>
        public override Int32 Width
        {
            get
            {
                // As with Height, attaching first lets a newly created WidthGet answer this very
                // read.
                this.AttachBackingFieldToWidth();
                IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((object)instanceObserver != null)
                {
                    Delegate propertyDelegate = StubRuntime.BindProperty(typeof(FakesDelegates.Func<Int32>), this, typeof(LuminanceSource), "Width", true, typeof(Int32));
                    instanceObserver.Enter(typeof(LuminanceSource), propertyDelegate);
                }
                FakesDelegates.Func<Int32> widthGet = this.WidthGet;
                if ((object)widthGet != null)
                {
                    return widthGet();
                }
                if (this.___callBase)
                {
                    return base.Width;
                }
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, Int32>(this, "get_Width");
            }
            protected set
            {
                this.AttachBackingFieldToWidth();
                IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((object)instanceObserver != null)
                {
                    Delegate propertyDelegate = StubRuntime.BindProperty(typeof(FakesDelegates.Action<Int32>), this, typeof(LuminanceSource), "Width", false, typeof(Int32));
                    instanceObserver.Enter(typeof(LuminanceSource), propertyDelegate, value);
                }
                FakesDelegates.Action<Int32> widthSetInt32 = this.WidthSetInt32;
                if ((object)widthSetInt32 != null)
                {
                    widthSetInt32(value);
                    return;
                }
                if (this.___callBase)
                {
                    // Uses the base protected setter, which is reached only when WidthSetInt32 is
                    // unset and CallBase is true.
                    base.Width = value;
                    return;
                }
                ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubLuminanceSource>(this, "set_Width");
            }
        }
        /// <summary>Sets the stub of LuminanceSource.crop(Int32 left, Int32 top, Int32 width, Int32 height)</summary>
        public override LuminanceSource crop(Int32 left, Int32 top, Int32 width, Int32 height)
        {
            IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((object)instanceObserver != null)
            {
                FakesDelegates.Func<Int32, Int32, Int32, Int32, LuminanceSource> act = this.crop;
                // The four coordinates are boxed into an object array, so the observer records the
                // arguments together with a delegate to this override.
                instanceObserver.Enter(typeof(LuminanceSource), act, new object[] { left, top, width, height });
            }
            FakesDelegates.Func<Int32, Int32, Int32, Int32, LuminanceSource> cropInt32Int32Int32Int32 = this.CropInt32Int32Int32Int32;
            if ((object)cropInt32Int32Int32Int32 != null)
            {
                // The test's delegate receives the arguments unchanged, so it sees exactly the
                // rectangle the caller asked for.
                return cropInt32Int32Int32Int32(left, top, width, height);
            }
            if (this.___callBase)
            {
                return base.crop(left, top, width, height);
            }
            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, LuminanceSource>(this, "crop");
        }
        /// <summary>Sets the stub of LuminanceSource.getRow(Int32 y, Byte[] row)</summary>
        public override Byte[] getRow(Int32 y, Byte[] row)
        {
            IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((object)instanceObserver != null)
            {
                FakesDelegates.Func<Int32, Byte[], Byte[]> act = this.getRow;
                // The row buffer goes to the observer as the caller's own array reference,
                // together with the row index.
                instanceObserver.Enter(typeof(LuminanceSource), act, y, row);
            }
            FakesDelegates.Func<Int32, Byte[], Byte[]> getRowInt32ByteArray = this.GetRowInt32ByteArray;
            if ((object)getRowInt32ByteArray != null)
            {
                return getRowInt32ByteArray(y, row);
            }
            // Like Matrix, getRow has no CallBase branch. Without GetRowInt32ByteArray the
            // behavior supplies the row for any y, because nothing here checks y against the
            // height.
            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, Byte[]>(this, "getRow");
        }
        /// <summary>Sets the stub of LuminanceSource.invert()</summary>
        public override LuminanceSource invert()
        {
            IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((object)instanceObserver != null)
            {
                FakesDelegates.Func<LuminanceSource> act = this.invert;
                instanceObserver.Enter(typeof(LuminanceSource), act);
            }
            // This local has the same name as the method, so within this body the call below
            // invokes the delegate rather than the method, which is why no recursion occurs.
            FakesDelegates.Func<LuminanceSource> invert = this.Invert;
            if ((object)invert != null)
            {
                return invert();
            }
            if (this.___callBase)
            {
                return base.invert();
            }
            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, LuminanceSource>(this, "invert");
        }
        /// <summary>Sets the stub of LuminanceSource.rotateCounterClockwise()</summary>
        public override LuminanceSource rotateCounterClockwise()
        {
            IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((object)instanceObserver != null)
            {
                FakesDelegates.Func<LuminanceSource> act = this.rotateCounterClockwise;
                instanceObserver.Enter(typeof(LuminanceSource), act);
            }
            // Same shadowing as in invert: the local delegate, not this override, is what gets
            // called below.
            FakesDelegates.Func<LuminanceSource> rotateCounterClockwise = this.RotateCounterClockwise;
            if ((object)rotateCounterClockwise != null)
            {
                return rotateCounterClockwise();
            }
            if (this.___callBase)
            {
                return base.rotateCounterClockwise();
            }
            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, LuminanceSource>(this, "rotateCounterClockwise");
        }
        /// <summary>Sets the stub of LuminanceSource.rotateCounterClockwise45()</summary>
        public override LuminanceSource rotateCounterClockwise45()
        {
            IStubObserver instanceObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((object)instanceObserver != null)
            {
                FakesDelegates.Func<LuminanceSource> act = this.rotateCounterClockwise45;
                instanceObserver.Enter(typeof(LuminanceSource), act);
            }
            // The local again shadows the method name, so the call below runs the test's delegate
            // rather than re-entering this override.
            FakesDelegates.Func<LuminanceSource> rotateCounterClockwise45 = this.RotateCounterClockwise45;
            if ((object)rotateCounterClockwise45 != null)
            {
                return rotateCounterClockwise45();
            }
            if (this.___callBase)
            {
                return base.rotateCounterClockwise45();
            }
            // Keyed by its own method name, separate from rotateCounterClockwise, so the behavior
            // is asked about each rotation under a distinct name.
            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubLuminanceSource, LuminanceSource>(this, "rotateCounterClockwise45");
        }
    }
}
