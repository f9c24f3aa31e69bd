/*
 * Stands in for the multi-barcode reader interface in tests, so that each property, decode
 * overload and event can be replaced by a public delegate field. Every property accessor and
 * decode call first reports itself to the instance observer, if one is attached. It then calls the
 * matching delegate field when that is set, and otherwise hands the call to the stub's instance
 * behavior. Property accessors first run an AttachBackingFieldTo method. When neither of the
 * property's two delegates is set and the behavior supplies a value, that method installs a getter
 * and setter over one shared value holder, so a set followed by a get returns what was set. The
 * two events only add to and remove from public delegate fields, with no observer or behavior
 * involved.
 */
namespace ZXing.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using ZXing; 
    using ZXing.Common; 
    
    
    /// <summary>Stub type of ZXing.IMultipleBarcodeReaderGeneric`1</summary>
    [StubClass(typeof(IMultipleBarcodeReaderGeneric<>))]
    [DebuggerDisplay("Stub of IMultipleBarcodeReaderGeneric`1")]
    [DebuggerNonUserCode()]
    public class StubIMultipleBarcodeReaderGeneric<T> : StubBase<IMultipleBarcodeReaderGeneric<T>> , IMultipleBarcodeReaderGeneric<T>
    {
        /// <summary>
        /// Getter body for CharacterSet. When non-null it decides what the getter returns. When
        /// null, AttachBackingFieldToCharacterSet may fill it from the behavior, and otherwise the
        /// behavior produces the result.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> CharacterSetGet;
        
        /// <summary>
        /// Setter body for CharacterSet. It is checked separately from CharacterSetGet, so a test
        /// that sets only one of the two leaves the other accessor falling through to the behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> CharacterSetSetString;
        
        /// <summary>
        /// Body for the raw-pixel DecodeMultiple overload. It receives the byte array, width,
        /// height and format in the same order the interface method was given them.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result[]> DecodeMultipleByteArrayInt32Int32RGBLuminanceSourceBitmapFormat;
        
        /// <summary>
        /// Body for the DecodeMultiple overload that takes a luminance source. When null, that call
        /// falls through to the instance behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource, Result[]> DecodeMultipleLuminanceSource;
        
        /// <summary>
        /// Body for the DecodeMultiple overload that takes the reader's generic bitmap type T.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<T, Result[]> DecodeMultipleT0;
        
        /// <summary>
        /// Getter body for Options. Like the other property getters, AttachBackingFieldToOptions
        /// can fill it from the behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.DecodingOptions> OptionsGet;
        
        /// <summary>
        /// Setter body for Options. It is paired with OptionsGet through one value holder when the
        /// backing field is attached.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.DecodingOptions> OptionsSetDecodingOptions;
        
        /// <summary>
        /// Getter body for PossibleFormats. The returned list is passed straight back to the
        /// caller.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsGet;
        
        /// <summary>
        /// Setter body for PossibleFormats.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsSetIListOfBarcodeFormat;
        
        /// <summary>
        /// Getter body for PureBarcode.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> PureBarcodeGet;
        
        /// <summary>
        /// Setter body for PureBarcode.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> PureBarcodeSetBoolean;
        
        /// <summary>
        /// Holds the handlers added through the ResultFound event. Nothing in this class invokes
        /// it, so a test raises the event by invoking this field directly, and it stays null until
        /// a handler is added.
        /// </summary>
        public global::System.Action<Result> ResultFoundEvent;
        
        /// <summary>
        /// Holds the handlers added through the ResultPointFound event. As with ResultFoundEvent,
        /// only a direct invoke of this field reaches the subscribers.
        /// </summary>
        public global::System.Action<ResultPoint> ResultPointFoundEvent;
        
        /// <summary>
        /// Getter body for TryHarder.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> TryHarderGet;
        
        /// <summary>
        /// Setter body for TryHarder.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> TryHarderSetBoolean;
        
        /// <summary>
        /// Property accessors on this stub share one order: attach a backing field, notify the
        /// observer, use the delegate, otherwise ask the behavior. CharacterSet shows the pattern
        /// in full.
        /// </summary>
        [Obsolete]
        [DebuggerNonUserCode()]
        string IMultipleBarcodeReaderGeneric<T>.CharacterSet
        {
            get
            {
                // Runs before the delegate is read, so that a value the behavior supplies becomes
                // a getter/setter pair on the first access. Without it, a behavior-held value
                // would never reach CharacterSetGet.
                this.AttachBackingFieldToCharacterSet();
                // The observer is optional. When present, it records the call before the stub
                // decides how to answer, so calls are recorded even when the behavior throws.
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> func;
                if ((observer != null)) {
                    // Builds a delegate bound to the CharacterSet getter. The true flag selects
                    // the getter rather than the setter, which lets the observer's record identify
                    // the accessor.
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "CharacterSet", true, typeof(string))));
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate);
                }
                // The field is copied into a local once. The null test and the call then use the
                // same delegate, even if the field is reassigned between them.
                func = this.CharacterSetGet;
                if ((func != null)) {
                    return func();
                }
                // Reached only when no getter delegate is set and attaching found no value. The
                // behavior chooses the result from this stub and the accessor name string.
                return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReaderGeneric<T>, string>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.get_CharacterSet");
            }
            [DebuggerNonUserCode()]
            set
            {
                // Attaching on the setter path too means that a first access which is a set still
                // creates the shared holder, so a later get sees the stored value.
                this.AttachBackingFieldToCharacterSet();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> action;
                if ((observer != null)) {
                    // The false flag binds the setter. The assigned value is passed to the
                    // observer as the call's argument.
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "CharacterSet", false, typeof(string))));
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate, value);
                }
                action = this.CharacterSetSetString;
                if ((action != null)) {
                    // After the delegate runs, the method returns at once, so the behavior is
                    // consulted only when no setter delegate exists.
                    action(value);
                    return;
                }
                ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReaderGeneric<T>>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.set_CharacterSet");
            }
        }
        
        [DebuggerNonUserCode()]
        ZXing.Common.DecodingOptions IMultipleBarcodeReaderGeneric<T>.Options
        {
            get
            {
                // Same attach-observe-delegate-behavior order as CharacterSet, applied to the
                // DecodingOptions value.
                this.AttachBackingFieldToOptions();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.DecodingOptions> func;
                if ((observer != null)) {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.DecodingOptions> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.DecodingOptions>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.DecodingOptions>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "Options", true, typeof(ZXing.Common.DecodingOptions))));
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate);
                }
                func = this.OptionsGet;
                if ((func != null)) {
                    return func();
                }
                // Whatever the behavior returns, possibly null depending on the behavior, becomes
                // the Options value seen by the caller.
                return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReaderGeneric<T>, ZXing.Common.DecodingOptions>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.get_Options");
            }
            [DebuggerNonUserCode()]
            set
            {
                this.AttachBackingFieldToOptions();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.DecodingOptions> action;
                if ((observer != null)) {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.DecodingOptions> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.DecodingOptions>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.DecodingOptions>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "Options", false, typeof(ZXing.Common.DecodingOptions))));
                    // The observer sees the DecodingOptions object being assigned.
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate, value);
                }
                action = this.OptionsSetDecodingOptions;
                if ((action != null)) {
                    // A test-supplied setter fully replaces the behavior for this assignment.
                    action(value);
                    return;
                }
                ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReaderGeneric<T>>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.set_Options");
            }
        }
        
        [Obsolete]
        [DebuggerNonUserCode()]
        System.Collections.Generic.IList<BarcodeFormat> IMultipleBarcodeReaderGeneric<T>.PossibleFormats
        {
            get
            {
                // Same pattern for the format list. The holder stores the list reference it is
                // given, so a later get returns that same list object.
                this.AttachBackingFieldToPossibleFormats();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>> func;
                if ((observer != null)) {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "PossibleFormats", true, typeof(System.Collections.Generic.IList<BarcodeFormat>))));
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate);
                }
                func = this.PossibleFormatsGet;
                if ((func != null)) {
                    return func();
                }
                // Falls back to the behavior, with the accessor name identifying the
                // PossibleFormats getter.
                return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReaderGeneric<T>, System.Collections.Generic.IList<BarcodeFormat>>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.get_PossibleFormats");
            }
            [DebuggerNonUserCode()]
            set
            {
                this.AttachBackingFieldToPossibleFormats();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>> action;
                if ((observer != null)) {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "PossibleFormats", false, typeof(System.Collections.Generic.IList<BarcodeFormat>))));
                    // The observer receives the assigned list as its argument.
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate, value);
                }
                action = this.PossibleFormatsSetIListOfBarcodeFormat;
                if ((action != null)) {
                    action(value);
                    return;
                }
                ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReaderGeneric<T>>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.set_PossibleFormats");
            }
        }
        
        [Obsolete]
        [DebuggerNonUserCode()]
        bool IMultipleBarcodeReaderGeneric<T>.PureBarcode
        {
            get
            {
                // Boolean property with the same flow. With a backing field attached, setting true
                // and then getting returns true.
                this.AttachBackingFieldToPureBarcode();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> func;
                if ((observer != null)) {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "PureBarcode", true, typeof(bool))));
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate);
                }
                func = this.PureBarcodeGet;
                if ((func != null)) {
                    return func();
                }
                // With no delegate and no attached value, the bool comes entirely from the
                // behavior.
                return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReaderGeneric<T>, bool>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.get_PureBarcode");
            }
            [DebuggerNonUserCode()]
            set
            {
                this.AttachBackingFieldToPureBarcode();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> action;
                if ((observer != null)) {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "PureBarcode", false, typeof(bool))));
                    // Records the bool being assigned before the setter delegate or behavior runs.
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate, value);
                }
                action = this.PureBarcodeSetBoolean;
                if ((action != null)) {
                    action(value);
                    return;
                }
                ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReaderGeneric<T>>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.set_PureBarcode");
            }
        }
        
        /// <summary>
        /// Event accessors skip the observer and the behavior. They only combine or remove handlers
        /// on ResultFoundEvent, so removing a handler that was never added leaves the field
        /// unchanged.
        /// </summary>
        event global::System.Action<Result> IMultipleBarcodeReaderGeneric<T>.ResultFound
        {
            add
            {
                this.ResultFoundEvent += value;
            }
            remove
            {
                this.ResultFoundEvent -= value;
            }
        }
        
        /// <summary>
        /// Same plain add/remove pattern, backed by ResultPointFoundEvent.
        /// </summary>
        event global::System.Action<ResultPoint> IMultipleBarcodeReaderGeneric<T>.ResultPointFound
        {
            add
            {
                this.ResultPointFoundEvent += value;
            }
            remove
            {
                this.ResultPointFoundEvent -= value;
            }
        }
        
        [Obsolete]
        [DebuggerNonUserCode()]
        bool IMultipleBarcodeReaderGeneric<T>.TryHarder
        {
            get
            {
                // Same pattern as PureBarcode, with its own delegate pair and holder.
                this.AttachBackingFieldToTryHarder();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> func;
                if ((observer != null)) {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "TryHarder", true, typeof(bool))));
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate);
                }
                func = this.TryHarderGet;
                if ((func != null)) {
                    return func();
                }
                // Behavior fallback for the TryHarder getter when nothing is attached or set.
                return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReaderGeneric<T>, bool>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.get_TryHarder");
            }
            [DebuggerNonUserCode()]
            set
            {
                this.AttachBackingFieldToTryHarder();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> action;
                if ((observer != null)) {
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> runtimeDelegate = ((global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool>)(global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool>), this, typeof(IMultipleBarcodeReaderGeneric<T>), "TryHarder", false, typeof(bool))));
                    // The observer receives the assigned flag.
                    observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate, value);
                }
                action = this.TryHarderSetBoolean;
                if ((action != null)) {
                    action(value);
                    return;
                }
                ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReaderGeneric<T>>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.set_TryHarder");
            }
        }
        
        /// <summary>
        /// Links the CharacterSet getter and setter to one StubValueHolder when the test has set
        /// neither delegate. For example, with a value held by the behavior, setting "UTF-8"
        /// through the interface and then reading returns "UTF-8".
        /// </summary>
        [DebuggerNonUserCode()]
        public void AttachBackingFieldToCharacterSet()
        {
            IStubBehavior instanceBehavior = ((IStub)this).InstanceBehavior;
            string value;
            // If either delegate is already set, attaching is skipped entirely, so a test's own
            // delegate is never overwritten by a holder.
            if (((this.CharacterSetSetString == null) 
                        && (this.CharacterSetGet == null))) {
                // When the behavior yields no value, both delegates stay null. Later accesses then
                // retry this lookup and fall through to the behavior's Result or VoidResult.
                if (instanceBehavior.TryGetValue(this, out value)) {
                    // One holder backs both delegates, which is what makes a set visible to the
                    // next get.
                    StubValueHolder<string> valueHolder = new StubValueHolder<string>(value);
                    this.CharacterSetGet = valueHolder.GetGetter();
                    this.CharacterSetSetString = valueHolder.GetSetter();
                }
            }
        }
        
        /// <summary>
        /// Same rule for Options: attach a shared holder only when both Options delegates are null
        /// and the behavior has a DecodingOptions value.
        /// </summary>
        [DebuggerNonUserCode()]
        public void AttachBackingFieldToOptions()
        {
            IStubBehavior instanceBehavior = ((IStub)this).InstanceBehavior;
            DecodingOptions value;
            if (((this.OptionsSetDecodingOptions == null) 
                        && (this.OptionsGet == null))) {
                // A false result leaves Options served by the behavior on every access.
                if (instanceBehavior.TryGetValue(this, out value)) {
                    StubValueHolder<DecodingOptions> valueHolder = new StubValueHolder<DecodingOptions>(value);
                    this.OptionsGet = valueHolder.GetGetter();
                    this.OptionsSetDecodingOptions = valueHolder.GetSetter();
                }
            }
        }
        
        /// <summary>
        /// Same rule for PossibleFormats. The holder keeps whichever list reference is set last.
        /// </summary>
        [DebuggerNonUserCode()]
        public void AttachBackingFieldToPossibleFormats()
        {
            IStubBehavior instanceBehavior = ((IStub)this).InstanceBehavior;
            System.Collections.Generic.IList<BarcodeFormat> value;
            if (((this.PossibleFormatsSetIListOfBarcodeFormat == null) 
                        && (this.PossibleFormatsGet == null))) {
                // Only a value the behavior reports creates the holder. Otherwise accessors keep
                // falling back.
                if (instanceBehavior.TryGetValue(this, out value)) {
                    StubValueHolder<System.Collections.Generic.IList<BarcodeFormat>> valueHolder = new StubValueHolder<System.Collections.Generic.IList<BarcodeFormat>>(value);
                    this.PossibleFormatsGet = valueHolder.GetGetter();
                    this.PossibleFormatsSetIListOfBarcodeFormat = valueHolder.GetSetter();
                }
            }
        }
        
        /// <summary>
        /// Same rule for PureBarcode, with a bool holder.
        /// </summary>
        [DebuggerNonUserCode()]
        public void AttachBackingFieldToPureBarcode()
        {
            IStubBehavior instanceBehavior = ((IStub)this).InstanceBehavior;
            bool value;
            if (((this.PureBarcodeSetBoolean == null) 
                        && (this.PureBarcodeGet == null))) {
                // When attached, the bool starts at the value the behavior supplied, until a set
                // changes it.
                if (instanceBehavior.TryGetValue(this, out value)) {
                    StubValueHolder<bool> valueHolder = new StubValueHolder<bool>(value);
                    this.PureBarcodeGet = valueHolder.GetGetter();
                    this.PureBarcodeSetBoolean = valueHolder.GetSetter();
                }
            }
        }
        
        /// <summary>
        /// Same rule for TryHarder, using a bool holder separate from PureBarcode's.
        /// </summary>
        [DebuggerNonUserCode()]
        public void AttachBackingFieldToTryHarder()
        {
            IStubBehavior instanceBehavior = ((IStub)this).InstanceBehavior;
            bool value;
            if (((this.TryHarderSetBoolean == null) 
                        && (this.TryHarderGet == null))) {
                // Without a value from the behavior, TryHarder accessors stay unbacked and keep
                // asking the behavior.
                if (instanceBehavior.TryGetValue(this, out value)) {
                    StubValueHolder<bool> valueHolder = new StubValueHolder<bool>(value);
                    this.TryHarderGet = valueHolder.GetGetter();
                    this.TryHarderSetBoolean = valueHolder.GetSetter();
                }
            }
        }
        
        /// <summary>
        /// Decode overloads skip attaching, since a method has no stored value. They only notify
        /// the observer, call the delegate, or fall back to the behavior.
        /// </summary>
        [DebuggerNonUserCode()]
        Result[] ZXing.IMultipleBarcodeReaderGeneric<T>.DecodeMultiple(LuminanceSource luminanceSource)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource, Result[]> func;
            if ((observer != null)) {
                // The delegate handed to the observer points at this same interface overload, so
                // the observer can identify which DecodeMultiple was called.
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource, Result[]> runtimeDelegate = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource, Result[]>(((IMultipleBarcodeReaderGeneric<T>)(this)).DecodeMultiple);
                observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate, luminanceSource);
            }
            func = this.DecodeMultipleLuminanceSource;
            if ((func != null)) {
                // The test delegate's array is returned unchanged, including null or an empty
                // array.
                return func(luminanceSource);
            }
            // All three DecodeMultiple overloads pass this same member name to the behavior, so
            // the name alone does not tell them apart.
            return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReaderGeneric<T>, ZXing.Result[]>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.DecodeMultiple");
        }
        
        /// <summary>
        /// Same flow for the generic-bitmap overload, keyed to DecodeMultipleT0.
        /// </summary>
        [DebuggerNonUserCode()]
        Result[] ZXing.IMultipleBarcodeReaderGeneric<T>.DecodeMultiple(T barcodeBitmap)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<T, Result[]> func;
            if ((observer != null)) {
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<T, Result[]> runtimeDelegate = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<T, Result[]>(((IMultipleBarcodeReaderGeneric<T>)(this)).DecodeMultiple);
                // The observer receives the bitmap argument of type T.
                observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate, barcodeBitmap);
            }
            func = this.DecodeMultipleT0;
            if ((func != null)) {
                return func(barcodeBitmap);
            }
            // Behavior fallback when DecodeMultipleT0 is null.
            return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReaderGeneric<T>, ZXing.Result[]>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.DecodeMultiple");
        }
        
        /// <summary>
        /// Same flow for the raw pixel-buffer overload, which has the widest parameter list.
        /// </summary>
        [DebuggerNonUserCode()]
        Result[] ZXing.IMultipleBarcodeReaderGeneric<T>.DecodeMultiple(byte[] rawRGB, int width, int height, RGBLuminanceSource.BitmapFormat format)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result[]> func;
            if ((observer != null)) {
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result[]> runtimeDelegate = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result[]>(((IMultipleBarcodeReaderGeneric<T>)(this)).DecodeMultiple);
                // The observer receives all four arguments in call order: the buffer, width,
                // height and format.
                observer.Enter(typeof(IMultipleBarcodeReaderGeneric<T>), runtimeDelegate, rawRGB, width, height, format);
            }
            func = this.DecodeMultipleByteArrayInt32Int32RGBLuminanceSourceBitmapFormat;
            if ((func != null)) {
                // No checks are made here. The buffer and sizes are passed to the test delegate
                // exactly as received.
                return func(rawRGB, width, height, format);
            }
            // Behavior fallback when the raw-buffer delegate is not set.
            return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReaderGeneric<T>, ZXing.Result[]>(this, "ZXing.IMultipleBarcodeReaderGeneric`1<!0>.DecodeMultiple");
        }
    }
}
