/*
 * StubOneDimensionalCodeWriter subclasses OneDimensionalCodeWriter so tests can replace the
 * DefaultMargin getter and both encode overloads through public delegate fields. Each member
 * reports itself to the instance observer when one is available. It then uses its delegate if set,
 * then the base member when CallBase is true, and finally InstanceBehavior. The single-argument
 * encode has no CallBase step, so without EncodeString it always defers to InstanceBehavior. The
 * observer, the behavior and CallBase are per-instance and shared by all three members.
 */
namespace ZXing.OneD.Fakes
{
    using ZXing;
    using ZXing.Common;
    using System;
    using System.Collections.Generic;
    using FakesDelegates = global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates;
    
    
    /// <summary>Stub type of ZXing.OneD.OneDimensionalCodeWriter </summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Stub of OneDimensionalCodeWriter")]
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.OneD.OneDimensionalCodeWriter))]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class StubOneDimensionalCodeWriter : global::ZXing.OneD.OneDimensionalCodeWriter, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.OneD.OneDimensionalCodeWriter>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub {
        
        /// <summary>
        /// Backing store for InstanceBehavior. It is null until assigned, and every read passes it
        /// through StubBehaviors.GetValueOrCurrent.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Backing store for InstanceObserver. The members read the resolved getter value, never
        /// this field directly.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>
        /// False by default, so an unconfigured stub returns InstanceBehavior results instead of
        /// running the real DefaultMargin or five-argument encode.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>Sets the stub of OneDimensionalCodeWriter.encode(System.String contents, ZXing.BarcodeFormat format, System.Int32 width, System.Int32 height, System.Collections.Generic.IDictionary`2[ZXing.EncodeHintType,System.Object] hints)</summary>
        public FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> EncodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject;
        
        /// <summary>Initializes a new instance of the <see cref="StubOneDimensionalCodeWriter"/> class.</summary>
        public StubOneDimensionalCodeWriter() {
            // InitializeStub is empty, so every delegate field starts null.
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
        
        /// <summary>Sets the stub of OneDimensionalCodeWriter.get_DefaultMargin()</summary>
        public FakesDelegates.Func<int> DefaultMarginGet;
        
        /// <summary>Gets the Margin.</summary>
        public override int DefaultMargin {
            // Order in the getter: observer, then DefaultMarginGet, then base.DefaultMargin under
            // CallBase, then InstanceBehavior.
            get {
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                if ((observer != null)) {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> message;
                    // A property getter cannot be named as a method group in C#.
                    // StubRuntime.BindProperty therefore builds the Func<int> for the observer
                    // from the declaring type, the property name, the flag true and the int type.
                    message = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>)((object)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>), this, typeof(global::ZXing.OneD.OneDimensionalCodeWriter), "DefaultMargin", true, typeof(int)));
                    observer.Enter(typeof(global::ZXing.OneD.OneDimensionalCodeWriter), message);
                }
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> expectation;
                expectation = this.DefaultMarginGet;
                // A set DefaultMarginGet is used even when CallBase is true; the base getter is
                // then skipped.
                if ((expectation != null)) {
                    return expectation();
                }
                if (this.___callBase) {
                    return base.DefaultMargin;
                }
                // The behavior is asked under the getter's method name get_DefaultMargin, not the
                // property name DefaultMargin.
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<global::ZXing.OneD.Fakes.StubOneDimensionalCodeWriter, int>(this, "get_DefaultMargin");
            }
        }
        
        /// <summary>Initializes the stub.</summary>
        private void InitializeStub() {
        }
        
        /// <summary>Gets or sets the instance behavior.</summary>
        /// <value>The instance behavior.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior {
            // Resolved on every read, so clearing the field to null falls back through
            // GetValueOrCurrent again.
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
            // Same per-read resolution as InstanceBehavior, used by all three members before their
            // delegate check.
            get {
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set {
                this.___instanceObserver = value;
            }
        }
        
        /// <summary>Returns the encode.</summary>
        /// <returns>The <see cref="ZXing.Common.BitMatrix" />.</returns>
        public override global::ZXing.Common.BitMatrix encode(string contents, global::ZXing.BarcodeFormat format, int width, int height, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object> hints) {
            // The five-argument encode follows the full order, including the CallBase step that
            // the one-argument overload lacks.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((observer != null)) {
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> message;
                // The delegate's five-parameter type selects this encode overload rather than
                // encode(string), so the observer is given the matching method.
                message = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix>(this.encode);
                // The arguments are packed into an object array in declaration order: contents,
                // format, width, height, hints.
                observer.Enter(typeof(global::ZXing.OneD.OneDimensionalCodeWriter), message, new object[] {
                            contents,
                            format,
                            width,
                            height,
                            hints});
            }
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> expectation;
            // Copied to a local so the null check and the invocation use the same delegate.
            expectation = this.EncodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject;
            if ((expectation != null)) {
                return expectation(contents, format, width, height, hints);
            }
            if (this.___callBase) {
                // Reached only when
                // EncodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject is null and
                // CallBase is true; all five arguments go to the base encode unchanged.
                return base.encode(contents, format, width, height, hints);
            }
            // Both encode overloads pass the same name, "encode". Only the generic result type
            // differs between the two requests: BitMatrix here and bool[] in the other overload.
            return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<global::ZXing.OneD.Fakes.StubOneDimensionalCodeWriter, global::ZXing.Common.BitMatrix>(this, "encode");
        }
        
        /// <summary>Sets the stub of OneDimensionalCodeWriter.encode(System.String contents)</summary>
        public FakesDelegates.Func<string, bool[]> EncodeString;
        
        /// <summary>Returns the encode.</summary>
        /// <returns>The encoded pattern.</returns>
        public override bool[] encode(string contents) {
            // Same observer lookup as the other members; a null observer skips reporting.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
            if ((observer != null)) {
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool[]> message;
                // The Func<string, bool[]> type selects the one-argument encode among the
                // overloads.
                message = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool[]>(this.encode);
                observer.Enter(typeof(global::ZXing.OneD.OneDimensionalCodeWriter), message, contents);
            }
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool[]> expectation;
            expectation = this.EncodeString;
            // There is no CallBase check after this, so with EncodeString null the base
            // encode(string) is never called, whatever CallBase holds.
            if ((expectation != null)) {
                return expectation(contents);
            }
            // The fallback asks InstanceBehavior for a bool[] under the name "encode", shared with
            // the other overload.
            return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<global::ZXing.OneD.Fakes.StubOneDimensionalCodeWriter, bool[]>(this, "encode");
        }
    }
}
