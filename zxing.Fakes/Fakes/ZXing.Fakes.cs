/*
 * Provides a Microsoft Fakes stub of ZXing's BitmapLuminanceSource, so tests can swap any
 * overridden member for a delegate assigned to a public field. Each overridden member runs the
 * same steps in this order. It first notifies the instance observer, if one is set. It then calls
 * the matching delegate field if that field is non-null, runs the base implementation if CallBase
 * is true, and otherwise asks the instance behavior for a result. Height and Width can also become
 * simple stored properties: on their first access, a getter/setter pair that shares one value
 * holder is attached to them.
 */
using System;
using System.Linq.Expressions;
using System.CodeDom.Compiler;
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes;

namespace ZXing.Fakes
{
    /// <summary>Stub type for ZXing.BitmapLuminanceSource </summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.BitmapLuminanceSource))]
    [global::System.Diagnostics.DebuggerDisplayAttribute(@"Stub of BitmapLuminanceSource")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public class StubBitmapLuminanceSource : global::ZXing.BitmapLuminanceSource, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.BitmapLuminanceSource>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        /// <summary>Sets the stub of CreateLuminanceSource(Byte[], Int32, Int32)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, global::ZXing.LuminanceSource> CreateLuminanceSourceByteArrayInt32Int32;

        /// <summary>Sets the stub of Crop(Int32, Int32, Int32, Int32)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int, int, global::ZXing.LuminanceSource> CropInt32Int32Int32Int32;

        /// <summary>Sets the stub of BaseLuminanceSource.get_CropSupported()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CropSupportedGet;

        /// <summary>Sets the stub of GetRow(Int32, Byte[])</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, byte[], byte[]> GetRowInt32ByteArray;

        /// <summary>Sets the stub of LuminanceSource.get_Height()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> HeightGet;

        /// <summary>Sets the stub of LuminanceSource.set_Height(Int32 value)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> HeightSetInt32;

        /// <summary>Sets the stub of BaseLuminanceSource.get_InversionSupported()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> InversionSupportedGet;

        /// <summary>Sets the stub of Invert()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> Invert;

        /// <summary>Sets the stub of BaseLuminanceSource.get_Matrix()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]> MatrixGet;

        /// <summary>Sets the stub of RotateCounterClockwise()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> RotateCounterClockwise;

        /// <summary>Sets the stub of RotateCounterClockwise45()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> RotateCounterClockwise45;

        /// <summary>Sets the stub of BaseLuminanceSource.get_RotateSupported()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> RotateSupportedGet;

        /// <summary>Sets the stub of Object.ToString()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString01;

        /// <summary>Sets the stub of LuminanceSource.get_Width()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> WidthGet;

        /// <summary>Sets the stub of LuminanceSource.set_Width(Int32 value)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> WidthSetInt32;
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase { get { return ___callBase; } set { ___callBase = value; } }
        
        /// <summary>Initializes a new instance of the <see cref="StubBitmapLuminanceSource" /> class</summary>
        /// <param name="bitmap">bitmap</param>
        public StubBitmapLuminanceSource(global::System.Drawing.Bitmap bitmap)
            : base(bitmap)
        {
            // InitializeStub is empty and runs only after base(bitmap) returns, so any virtual
            // member reached from the base constructor dispatches with every delegate field null
            // and CallBase still false, and therefore lands on the instance behavior.
            this.InitializeStub();
        }
        
        /// <summary>Initializes a new instance of the <see cref="StubBitmapLuminanceSource" /> class</summary>
        /// <param name="width">width</param>
        /// <param name="height">height</param>
        public StubBitmapLuminanceSource(int width, int height)
            : base(width, height)
        {
            // As with the bitmap constructor, the base constructor runs before this line, while
            // the stub fields are all still unset.
            this.InitializeStub();
        }
        
        /// <summary>Attaches delegates to emulate ZXing.BitmapLuminanceSource.Height as a automatic property</summary>
        public void AttachBackingFieldToHeight()
        {
            // The cast reaches InstanceBehavior, which returns the behavior assigned to this
            // instance, or the runtime's current behavior when none was assigned.
            var instanceBehavior = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior;
            int __valueOfHeight;
            // The backing field is attached only when the test has configured nothing for Height:
            // no getter, no setter, and CallBase off. Explicit setup therefore always wins. If
            // TryGetValue fails, nothing is attached and both accessors fall through to the
            // behavior.
            if (HeightGet == null && HeightSetInt32 == null && !___callBase && instanceBehavior.TryGetValue<int>(this, out __valueOfHeight))
            {
                // One holder serves as both getter and setter, so the property acts like an
                // auto-property. For example, after the base code sets Height to 300 through the
                // protected setter, the next get returns 300.
                var backingField = new global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<int>(__valueOfHeight);
                HeightGet = backingField.GetGetter();
                HeightSetInt32 = backingField.GetSetter();
            }
        }
        
        /// <summary>Attaches delegates to emulate ZXing.BitmapLuminanceSource.Width as a automatic property</summary>
        public void AttachBackingFieldToWidth()
        {
            // Same rules as AttachBackingFieldToHeight, applied to the Width delegates and the
            // Width value taken from the behavior.
            var instanceBehavior = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior;
            int __valueOfWidth;
            if (WidthGet == null && WidthSetInt32 == null && !___callBase && instanceBehavior.TryGetValue<int>(this, out __valueOfWidth))
            {
                var backingField = new global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<int>(__valueOfWidth);
                WidthGet = backingField.GetGetter();
                WidthSetInt32 = backingField.GetSetter();
            }
        }
        
        /// <summary>Sets the stub of BaseLuminanceSource.get_CropSupported()</summary>
        public override bool CropSupported
        {
            get
            {
                // The observer is told about the call before any dispatch choice is made, so it
                // records every call, including those answered by a delegate or by the base class.
                // The BindProperty flag true marks the getter.
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                    observer.Enter(typeof(global::ZXing.BaseLuminanceSource), (global::System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(global::ZXing.BaseLuminanceSource), "CropSupported", true, typeof(bool)));
                // Copying the field to a local means the null check and the invocation see the
                // same delegate, even if another thread reassigns the field in between.
                var del = CropSupportedGet;
                // A delegate takes priority over CallBase, so when both are set the base getter
                // never runs.
                if (del != null)
                    return del();
                if (___callBase)
                    return base.CropSupported;
                // With no delegate and CallBase off, the behavior produces the value, keyed by the
                // accessor name "get_CropSupported".
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<global::ZXing.Fakes.StubBitmapLuminanceSource, bool>(this, "get_CropSupported");
            }
        }
        
        /// <summary>Sets the stub of LuminanceSource.get_Height()</summary>
        /// <summary>Sets the stub of LuminanceSource.set_Height(Int32 value)</summary>
        public override int Height
        {
            get
            {
                // The attach runs on every get, but it only has an effect the first time. Once
                // HeightGet is non-null, the check in AttachBackingFieldToHeight fails and later
                // calls skip it.
                AttachBackingFieldToHeight();
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                    observer.Enter(typeof(global::ZXing.LuminanceSource), (global::System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>), this, typeof(global::ZXing.LuminanceSource), "Height", true, typeof(int)));
                var del = HeightGet;
                if (del != null)
                    return del();
                if (___callBase)
                    return base.Height;
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<global::ZXing.Fakes.StubBitmapLuminanceSource, int>(this, "get_Height");
            }
            // The setter is protected, so only BaseLuminanceSource-derived code can assign Height.
            // Tests observe those writes by assigning HeightSetInt32.
            protected set
            {
                // Attaching here too means a write made before any read still goes into the shared
                // holder, so a later get returns it.
                AttachBackingFieldToHeight();
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                // For the setter, the flag false selects the set accessor, and the observer also
                // receives the value being written.
                if (observer != null)
                    observer.Enter(typeof(global::ZXing.LuminanceSource), (global::System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>), this, typeof(global::ZXing.LuminanceSource), "Height", false, typeof(int)), value);
                var del = HeightSetInt32;
                if (del != null)
                {
                    del(value);
                    // Returning right after the delegate keeps the base setter and the behavior
                    // from also seeing the write.
                    return;
                }
                // When no delegate is set and CallBase is off, the write goes to VoidResult under
                // "set_Height", and the behavior decides what happens.
                if (___callBase)
                {
                    base.Height = value;
                    return;
                }
                ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<global::ZXing.Fakes.StubBitmapLuminanceSource>(this, "set_Height");
            }
        }
        
        /// <summary>Initializes the stub</summary>
        private void InitializeStub()
        {
        }
        
        /// <summary>Gets an instance of the IStubBehaviorProvider implementation associated with this instance.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior { get { return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(___instanceBehavior); } set { ___instanceBehavior = value; } }
        /// <summary>
        /// Backs CallBase. It defaults to false, so unconfigured members go to the behavior rather
        /// than to BitmapLuminanceSource.
        /// </summary>
        bool ___callBase;
        /// <summary>
        /// A null value here does not mean "no behavior": the InstanceBehavior getter then returns
        /// the runtime's current behavior.
        /// </summary>
        global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;

        /// <summary>Gets an instance of the IStubObserver implementation associated with this instance.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver { get { return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(___instanceObserver); } set { ___instanceObserver = value; } }
        /// <summary>
        /// Null means InstanceObserver falls back to the runtime's current observer, which may
        /// itself be null. The null checks before each Enter call guard against that case.
        /// </summary>
        global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>Sets the stub of BaseLuminanceSource.get_InversionSupported()</summary>
        public override bool InversionSupported
        {
            get
            {
                // Same dispatch order as CropSupported, reported against BaseLuminanceSource.
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                    observer.Enter(typeof(global::ZXing.BaseLuminanceSource), (global::System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(global::ZXing.BaseLuminanceSource), "InversionSupported", true, typeof(bool)));
                var del = InversionSupportedGet;
                if (del != null)
                    return del();
                if (___callBase)
                    return base.InversionSupported;
                // Without a delegate or CallBase, the answer comes from the behavior under
                // "get_InversionSupported".
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<global::ZXing.Fakes.StubBitmapLuminanceSource, bool>(this, "get_InversionSupported");
            }
        }
        
        /// <summary>Sets the stub of BaseLuminanceSource.get_Matrix()</summary>
        public override byte[] Matrix
        {
            get
            {
                // Matrix follows the same observer, delegate, base, behavior order.
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                    observer.Enter(typeof(global::ZXing.BaseLuminanceSource), (global::System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]>), this, typeof(global::ZXing.BaseLuminanceSource), "Matrix", true, typeof(byte[])));
                var del = MatrixGet;
                // The array the delegate returns is handed back as-is, so the caller and the
                // test's delegate can hold the same array instance.
                if (del != null)
                    return del();
                if (___callBase)
                    return base.Matrix;
                // With no delegate and CallBase off, the behavior supplies the byte array, keyed
                // "get_Matrix".
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<global::ZXing.Fakes.StubBitmapLuminanceSource, byte[]>(this, "get_Matrix");
            }
        }
        
        /// <summary>Sets the stub of BaseLuminanceSource.get_RotateSupported()</summary>
        public override bool RotateSupported
        {
            get
            {
                // Same dispatch order as the other Supported getters.
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                    observer.Enter(typeof(global::ZXing.BaseLuminanceSource), (global::System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(global::ZXing.BaseLuminanceSource), "RotateSupported", true, typeof(bool)));
                var del = RotateSupportedGet;
                if (del != null)
                    return del();
                if (___callBase)
                    return base.RotateSupported;
                // Falls back to the behavior under "get_RotateSupported".
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<global::ZXing.Fakes.StubBitmapLuminanceSource, bool>(this, "get_RotateSupported");
            }
        }
        
        /// <summary>Sets the stub of Object.ToString()</summary>
        public override string ToString()
        {
            // ToString is a method rather than a property, so the observer gets a delegate bound
            // directly to this.ToString instead of one built by BindProperty. It is reported
            // against LuminanceSource.
            var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if (observer != null)
                observer.Enter(typeof(global::ZXing.LuminanceSource), (global::System.Delegate)new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>(this.ToString));
            var del = ToString01;
            // Assigning ToString01 overrides the text, which also changes what the debugger shows
            // wherever it calls ToString.
            if (del != null)
                return del();
            // base.ToString runs only when CallBase is set and ToString01 is null.
            if (___callBase)
                return base.ToString();
            // The behavior result is keyed by "ToString", the method name, since there is no
            // accessor prefix.
            return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<global::ZXing.Fakes.StubBitmapLuminanceSource, string>(this, "ToString");
        }
        
        /// <summary>Sets the stub of LuminanceSource.get_Width()</summary>
        /// <summary>Sets the stub of LuminanceSource.set_Width(Int32 value)</summary>
        public override int Width
        {
            get
            {
                // The lazy attach mirrors Height. The first Width access may wire WidthGet and
                // WidthSetInt32 to one shared holder, and after that the attach is skipped.
                AttachBackingFieldToWidth();
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                    observer.Enter(typeof(global::ZXing.LuminanceSource), (global::System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>), this, typeof(global::ZXing.LuminanceSource), "Width", true, typeof(int)));
                var del = WidthGet;
                if (del != null)
                    return del();
                if (___callBase)
                    return base.Width;
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<global::ZXing.Fakes.StubBitmapLuminanceSource, int>(this, "get_Width");
            }
            protected set
            {
                // Attaching before the write means an early assignment from the base class lands
                // in the holder, and the getter then returns it.
                AttachBackingFieldToWidth();
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                // The observer receives the new width, with the flag false marking the setter.
                if (observer != null)
                    observer.Enter(typeof(global::ZXing.LuminanceSource), (global::System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>), this, typeof(global::ZXing.LuminanceSource), "Width", false, typeof(int)), value);
                var del = WidthSetInt32;
                if (del != null)
                {
                    del(value);
                    // The return stops base.Width and VoidResult from also running after a test
                    // delegate handles the write.
                    return;
                }
                if (___callBase)
                {
                    // This line runs only when CallBase is true and WidthSetInt32 is null.
                    // Otherwise the write falls to VoidResult under "set_Width".
                    base.Width = value;
                    return;
                }
                ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<global::ZXing.Fakes.StubBitmapLuminanceSource>(this, "set_Width");
            }
        }
    }
}
