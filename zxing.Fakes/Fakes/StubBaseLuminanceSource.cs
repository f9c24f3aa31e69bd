using System;

namespace ZXing.Fakes
{
    /// <summary>Stub type of ZXing.BaseLuminanceSource</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.BaseLuminanceSource))]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Stub of BaseLuminanceSource")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public class StubBaseLuminanceSource : global::ZXing.BaseLuminanceSource, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.BaseLuminanceSource>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        /// <summary>Behavior used when this instance is called</summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior = null;
        /// <summary>Observer used to notify interaction when this instance is called</summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver = null;
        /// <summary>Value that indicates whether the default behavior of this instance should be to call the base methods</summary>
        private bool ___callBase;

        /// <summary>Initializes a new instance of the <see cref="ZXing.Fakes.StubBaseLuminanceSource" />
        /// class.</summary>
        /// <param name="width">Value for width.</param>
        /// <param name="height">Value for height.</param>
        public StubBaseLuminanceSource(int width, int height)
            : base(width, height)
        {
            // C# runs field initializers before the base constructor, but every delegate is still
            // null and CallBase is false at that point. So any overridden member the base
            // constructor reaches is answered by InstanceBehavior, not by a test's handlers.
            this.InitializeStub();
        }

        /// <summary>Initializes a new instance of the <see cref="ZXing.Fakes.StubBaseLuminanceSource" />
        /// class.</summary>
        /// <param name="luminanceArray">Value for luminanceArray.</param>
        /// <param name="width">Value for width.</param>
        /// <param name="height">Value for height.</param>
        public StubBaseLuminanceSource(byte[] luminanceArray, int width, int height)
            : base(luminanceArray, width, height)
        {
            // InitializeStub does nothing, so after construction the stub holds the base state
            // plus null delegates, as with the other constructor.
            this.InitializeStub();
        }

        /// <summary>Sets the stubs of get and set members bound to the backing field</summary>
        public void AttachBackingFieldToHeight()
        {
            // Reading the behavior through the interface means a null instance behavior resolves
            // to the shared current one before the value lookup.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior behavior = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior;
            int value;
            // Binding happens at most once. Both Height delegates must be unset, CallBase must be
            // off, and the behavior must supply a starting value. Afterwards both delegates are
            // non-null, so later calls skip this block and a test's own HeightGet or
            // HeightSetInt32 is never overwritten.
            if (this.HeightGet == null && this.HeightSetInt32 == null && !___callBase && behavior.TryGetValue(this, out value))
            {
                // Getter and setter share one holder, so a set is seen by the next get. For
                // example, if the behavior supplies 100 and the setter then stores 480, the next
                // get returns 480.
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<int> valueHolder = new global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<int>(value);
                this.HeightGet = valueHolder.GetGetter();
                this.HeightSetInt32 = valueHolder.GetSetter();
            }
        }
        /// <summary>Sets the stubs of get and set members bound to the backing field</summary>
        public void AttachBackingFieldToWidth()
        {
            // Same as AttachBackingFieldToHeight, for Width.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior behavior = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior;
            int value;
            // Same once-only conditions as for Height; the Width and Height holders are
            // independent of each other.
            if (this.WidthGet == null && this.WidthSetInt32 == null && !___callBase && behavior.TryGetValue(this, out value))
            {
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<int> valueHolder = new global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<int>(value);
                this.WidthGet = valueHolder.GetGetter();
                this.WidthSetInt32 = valueHolder.GetSetter();
            }
        }

        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase
        {
            // CallBase matters only to members with a base branch: CropSupported, Height,
            // InversionSupported, Matrix, RotateSupported, ToString and Width.
            // CreateLuminanceSource ignores it.
            get { return ___callBase; }
            // Set this before the first Height or Width access if base values are wanted. Once a
            // backing field is bound, its delegates take precedence over CallBase.
            set { ___callBase = value; }
        }
        /// <summary>Sets the stub of BaseLuminanceSource.CreateLuminanceSource(Byte[] newLuminances, Int32 width, Int32 height)</summary>
        protected override global::ZXing.LuminanceSource CreateLuminanceSource(byte[] newLuminances, int width, int height)
        {
            // The observer is told of the call before any handler runs, so the record includes
            // calls a delegate answers and calls that later throw.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // The method group identifies the member to the observer, and the three arguments
                // follow in call order.
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, global::ZXing.LuminanceSource> action = this.CreateLuminanceSource;
                observer.Enter(typeof(global::ZXing.BaseLuminanceSource), action, newLuminances, width, height);
            }
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, global::ZXing.LuminanceSource> inner = this.CreateLuminanceSourceByteArrayInt32Int32;
            if (inner != null)
                return inner(newLuminances, width, height);
            // There is no base branch here. Without CreateLuminanceSourceByteArrayInt32Int32, the
            // result always comes from InstanceBehavior, whatever CallBase says.
            return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBaseLuminanceSource, global::ZXing.LuminanceSource>(this, "CreateLuminanceSource");
        }

        /// <summary>Gets the CreateLuminanceSource(Byte[], int, int) method hook.</summary>
        /// <value>Delegate used to control what the stub does when the CreateLuminanceSource(Byte[], int, int) method is called.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, global::ZXing.LuminanceSource> CreateLuminanceSourceByteArrayInt32Int32;
        /// <summary>Gets the crop(Int32, Int32, Int32, Int32) method hook.</summary>
        /// <value>Delegate used to control what the stub does when the crop(Int32, Int32, Int32, Int32) method is called.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int, int, global::ZXing.LuminanceSource> CropInt32Int32Int32Int32;
        /// <summary>Gets or sets the CropSupported test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CropSupportedGet;
        /// <summary>Sets the stub of LuminanceSource.CropSupported</summary>
        public override bool CropSupported
        {
            get
            {
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    // BindProperty gives a delegate for the CropSupported accessor, where true
                    // marks the getter, so the observer can record which property was read.
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(global::ZXing.BaseLuminanceSource), "CropSupported", true, typeof(bool));
                    observer.Enter(typeof(global::ZXing.BaseLuminanceSource), currentMethod);
                }
                // Precedence is fixed: delegate first, then base when CallBase is on, then
                // InstanceBehavior. Reordering would let CallBase override a test's handler.
                if (this.CropSupportedGet != null)
                    return this.CropSupportedGet();
                if (___callBase)
                    return base.CropSupported;
                // The accessor name get_CropSupported identifies the member to the behavior.
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBaseLuminanceSource, bool>(this, "get_CropSupported");
            }
        }

        /// <summary>Gets the getRow(Int32, Byte[]) method hook.</summary>
        /// <value>Delegate used to control what the stub does when the getRow(Int32, Byte[]) method is called.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, byte[], byte[]> GetRowInt32ByteArray;
        /// <summary>Gets or sets the Height getter test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> HeightGet;
        /// <summary>Gets or sets the Height setter test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> HeightSetInt32;
        /// <summary>Sets the stub of LuminanceSource.Height</summary>
        public override int Height
        {
            get
            {
                // This runs first so that on the first read, a value from the behavior can become
                // HeightGet before the delegate check below.
                this.AttachBackingFieldToHeight();
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>), this, typeof(global::ZXing.LuminanceSource), "Height", true, typeof(int));
                    observer.Enter(typeof(global::ZXing.LuminanceSource), currentMethod);
                }
                if (this.HeightGet != null)
                    return this.HeightGet();
                if (___callBase)
                    return base.Height;
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBaseLuminanceSource, int>(this, "get_Height");
            }
            protected set
            {
                // Binding here as well means a set that comes before any get still lands in the
                // shared holder rather than on the base.
                this.AttachBackingFieldToHeight();
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    // false marks the setter accessor, the counterpart of true in the getter.
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>), this, typeof(global::ZXing.LuminanceSource), "Height", false, typeof(int));
                    // The observer also receives the value being set.
                    observer.Enter(typeof(global::ZXing.LuminanceSource), currentMethod, value);
                }
                // Each branch returns, so exactly one of delegate, base or behavior takes the
                // value.
                if (this.HeightSetInt32 != null)
                {
                    this.HeightSetInt32(value);
                    return;
                }
                if (___callBase)
                {
                    base.Height = value;
                    return;
                }
                ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubBaseLuminanceSource>(this, "set_Height");
            }
        }

        /// <summary>Initializes the stub</summary>
        private void InitializeStub()
        {
        }
        /// <summary>Gets or sets the behavior of the stub.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            // A null field falls back to the shared current behavior, so assigning null restores
            // the default rather than leaving the stub without one.
            get { return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(___instanceBehavior); }
            set { ___instanceBehavior = value; }
        }
        /// <summary>Gets or sets the observer of the stub.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            // The observer falls back the same way; calls are recorded only when an observer is
            // set here or at the shared level.
            get { return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(___instanceObserver); }
            set { ___instanceObserver = value; }
        }
        /// <summary>Gets or sets the InversionSupported test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> InversionSupportedGet;
        /// <summary>Sets the stub of BaseLuminanceSource.InversionSupported</summary>
        public override bool InversionSupported
        {
            get
            {
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(global::ZXing.BaseLuminanceSource), "InversionSupported", true, typeof(bool));
                    observer.Enter(typeof(global::ZXing.BaseLuminanceSource), currentMethod);
                }
                // Same precedence as CropSupported: delegate, then base under CallBase, then
                // behavior.
                if (this.InversionSupportedGet != null)
                    return this.InversionSupportedGet();
                if (___callBase)
                    return base.InversionSupported;
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBaseLuminanceSource, bool>(this, "get_InversionSupported");
            }
        }

        /// <summary>Gets or sets the Matrix test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]> MatrixGet;
        /// <summary>Sets the stub of BaseLuminanceSource.Matrix</summary>
        public override byte[] Matrix
        {
            get
            {
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]>), this, typeof(global::ZXing.BaseLuminanceSource), "Matrix", true, typeof(byte[]));
                    observer.Enter(typeof(global::ZXing.BaseLuminanceSource), currentMethod);
                }
                // The array from MatrixGet is returned as is; nothing here copies it, so a caller
                // that writes to it changes what the handler holds.
                if (this.MatrixGet != null)
                    return this.MatrixGet();
                if (___callBase)
                    return base.Matrix;
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBaseLuminanceSource, byte[]>(this, "get_Matrix");
            }
        }

        /// <summary>Gets the Invert() method hook.</summary>
        /// <value>Delegate used to control what the stub does when the Invert() method is called.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> Invert;
        /// <summary>Gets the RotateCounterClockwise() method hook.</summary>
        /// <value>Delegate used to control what the stub does when the RotateCounterClockwise() method is called.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> RotateCounterClockwise;
        /// <summary>Gets the RotateCounterClockwise45() method hook.</summary>
        /// <value>Delegate used to control what the stub does when the RotateCounterClockwise45() method is called.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> RotateCounterClockwise45;
        /// <summary>Gets or sets the RotateSupported test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> RotateSupportedGet;
        /// <summary>Sets the stub of BaseLuminanceSource.RotateSupported</summary>
        public override bool RotateSupported
        {
            get
            {
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(global::ZXing.BaseLuminanceSource), "RotateSupported", true, typeof(bool));
                    observer.Enter(typeof(global::ZXing.BaseLuminanceSource), currentMethod);
                }
                // Same precedence as CropSupported.
                if (this.RotateSupportedGet != null)
                    return this.RotateSupportedGet();
                if (___callBase)
                    return base.RotateSupported;
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBaseLuminanceSource, bool>(this, "get_RotateSupported");
            }
        }

        /// <summary>Sets the stub of LuminanceSource.ToString()</summary>
        public override string ToString()
        {
            // Because ToString is overridden, any string conversion of the stub, such as string
            // concatenation, goes through this chain and is recorded.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // Passing this.ToString lets the observer identify the member.
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> action = this.ToString;
                observer.Enter(typeof(global::ZXing.LuminanceSource), action);
            }
            if (this.ToString01 != null)
                return this.ToString01();
            if (___callBase)
                return base.ToString();
            // With no ToString01 and CallBase off, even string conversion depends on
            // InstanceBehavior. A behavior that throws therefore makes converting the stub to text
            // throw.
            return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBaseLuminanceSource, string>(this, "ToString");
        }

        /// <summary>Gets the ToString() method hook.</summary>
        /// <value>Delegate used to control what the stub does when the ToString() method is called.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString01;
        /// <summary>Gets or sets the Width getter test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> WidthGet;
        /// <summary>Gets or sets the Width setter test double.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> WidthSetInt32;
        /// <summary>Sets the stub of LuminanceSource.Width</summary>
        public override int Width
        {
            get
            {
                // Same role as in the Height getter: a value from the behavior can be bound before
                // WidthGet is checked.
                this.AttachBackingFieldToWidth();
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>), this, typeof(global::ZXing.LuminanceSource), "Width", true, typeof(int));
                    observer.Enter(typeof(global::ZXing.LuminanceSource), currentMethod);
                }
                if (this.WidthGet != null)
                    return this.WidthGet();
                if (___callBase)
                    return base.Width;
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubBaseLuminanceSource, int>(this, "get_Width");
            }
            protected set
            {
                // As with Height, a set before any get goes into the shared Width holder once one
                // is bound.
                this.AttachBackingFieldToWidth();
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> currentMethod = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>), this, typeof(global::ZXing.LuminanceSource), "Width", false, typeof(int));
                    // The observer receives the new width.
                    observer.Enter(typeof(global::ZXing.LuminanceSource), currentMethod, value);
                }
                // One branch takes the value and returns, in the same order as the Height setter.
                if (this.WidthSetInt32 != null)
                {
                    this.WidthSetInt32(value);
                    return;
                }
                if (___callBase)
                {
                    base.Width = value;
                    return;
                }
                ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubBaseLuminanceSource>(this, "set_Width");
            }
        }
    }
}
