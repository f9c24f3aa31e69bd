/*
 * Stands in for IBarcodeReaderGeneric<T> in tests. A test assigns the public delegate fields, and
 * each explicit interface member runs the delegate it finds there. Every property accessor and
 * every Decode overload first reports the call to the instance observer, if one is set. It then
 * invokes the matching delegate, and only when that delegate is null does it defer to the stub's
 * instance behavior, passing a string that names the member. Property accessors call their
 * AttachBackingField method first, so a behavior that can supply a value turns the property into a
 * stored value on first access, while events only collect handlers in public fields and are never
 * raised here.
 */
using System;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;



namespace ZXing.Fakes
{
    /// <summary>Stub type of ZXing.IBarcodeReaderGeneric`1 </summary>
    [System.Diagnostics.DebuggerDisplay("Stub of IBarcodeReaderGeneric`1")]
    [System.Diagnostics.DebuggerNonUserCode]
    [StubClass(typeof (IBarcodeReaderGeneric<>))]
    public class StubIBarcodeReaderGeneric<T> : StubBase<IBarcodeReaderGeneric<T>>, IBarcodeReaderGeneric<T>
    {
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.CharacterSet</summary>
        public FakesDelegates.Func<string> CharacterSetGet;
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.CharacterSet</summary>
        public FakesDelegates.Action<string> CharacterSetSetString;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.Decode()</summary>
        public FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result> DecodeByteArrayInt32Int32RGBLuminanceSourceBitmapFormat;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.Decode()</summary>
        public FakesDelegates.Func<LuminanceSource, Result> DecodeLuminanceSource;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.Decode()</summary>
        public FakesDelegates.Func<T, Result> DecodeT0;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.Options</summary>
        public FakesDelegates.Func<ZXing.Common.DecodingOptions> OptionsGet;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.Options</summary>
        public FakesDelegates.Action<ZXing.Common.DecodingOptions> OptionsSetDecodingOptions;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.PossibleFormats</summary>
        public FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsGet;
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.PossibleFormats</summary>
        public FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsSetIListOfBarcodeFormat;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.PureBarcode</summary>
        public FakesDelegates.Func<bool> PureBarcodeGet;
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.PureBarcode</summary>
        public FakesDelegates.Action<bool> PureBarcodeSetBoolean;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.ResultFound</summary>
        public Action<Result> ResultFoundEvent;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.ResultPointFound</summary>
        public Action<ResultPoint> ResultPointFoundEvent;

        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.TryHarder</summary>
        public FakesDelegates.Func<bool> TryHarderGet;
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.TryHarder</summary>
        public FakesDelegates.Action<bool> TryHarderSetBoolean;
        
        /// <summary>Initializes a new instance</summary>
        public StubIBarcodeReaderGeneric()
        {
        }
        
        /// <summary>Attaches a backing field to IBarcodeReaderGeneric`1.CharacterSet</summary>
        public void AttachBackingFieldToCharacterSet()
        {
            // The behavior is consulted only when neither CharacterSet delegate has been assigned,
            // so a getter or setter supplied by a test is never overwritten by this method.
            var instanceBehavior = ((IStub) this).InstanceBehavior;
            string argumentInstance;
            // Both delegates must be null. A test that sets only CharacterSetGet keeps that
            // getter, but the setter stays unassigned, so assignments then reach VoidResult
            // instead of being stored.
            if (CharacterSetSetString == null && 
                CharacterSetGet == null && 
                instanceBehavior.TryGetValue(this, out argumentInstance))
            {
                // Getter and setter come from one holder, so a value written through the property
                // is the one read back. After this both fields are non-null, so every later
                // accessor call skips this block.
                var stubValueHolder = new StubValueHolder<string>(argumentInstance);
                CharacterSetGet = stubValueHolder.GetGetter();
                CharacterSetSetString = stubValueHolder.GetSetter();
            }
        }
        /// <summary>Attaches a backing field to IBarcodeReaderGeneric`1.Options</summary>
        public void AttachBackingFieldToOptions()
        {
            // Same pattern as the CharacterSet attach. The holder is seeded with the value
            // TryGetValue produced for this stub, and if TryGetValue fails both Options delegates
            // stay null.
            var instanceBehavior = ((IStub) this).InstanceBehavior;
            ZXing.Common.DecodingOptions argumentInstance;
            if (OptionsSetDecodingOptions == null && 
                OptionsGet == null && 
                instanceBehavior.TryGetValue(this, out argumentInstance))
            {
                // Once OptionsGet and OptionsSetDecodingOptions share this holder, an Options
                // value assigned in a test is what the next read returns.
                var stubValueHolder = new StubValueHolder<ZXing.Common.DecodingOptions>(argumentInstance);
                OptionsGet = stubValueHolder.GetGetter();
                OptionsSetDecodingOptions = stubValueHolder.GetSetter();
            }
        }
        /// <summary>Attaches a backing field to IBarcodeReaderGeneric`1.PossibleFormats</summary>
        public void AttachBackingFieldToPossibleFormats()
        {
            // When TryGetValue fails, both PossibleFormats delegates remain null, so the accessors
            // fall through to InstanceBehavior.Result and VoidResult on every call.
            var instanceBehavior = ((IStub) this).InstanceBehavior;
            System.Collections.Generic.IList<BarcodeFormat> argumentInstance;
            if (PossibleFormatsSetIListOfBarcodeFormat == null && 
                PossibleFormatsGet == null && 
                instanceBehavior.TryGetValue(this, out argumentInstance))
            {
                var stubValueHolder = new StubValueHolder<System.Collections.Generic.IList<BarcodeFormat>>(argumentInstance);
                PossibleFormatsGet = stubValueHolder.GetGetter();
                PossibleFormatsSetIListOfBarcodeFormat = stubValueHolder.GetSetter();
            }
        }
        /// <summary>Attaches a backing field to IBarcodeReaderGeneric`1.PureBarcode</summary>
        public void AttachBackingFieldToPureBarcode()
        {
            // For example, if TryGetValue supplies false, the first PureBarcode read wires the
            // holder and returns false. Setting true afterwards goes through the same holder's
            // setter.
            var instanceBehavior = ((IStub) this).InstanceBehavior;
            bool argumentInstance;
            if (PureBarcodeSetBoolean == null && 
                PureBarcodeGet == null && 
                instanceBehavior.TryGetValue(this, out argumentInstance))
            {
                // The holder is created once per stub instance here. Repeated reads reuse the
                // wired delegates rather than querying the behavior again.
                var stubValueHolder = new StubValueHolder<bool>(argumentInstance);
                PureBarcodeGet = stubValueHolder.GetGetter();
                PureBarcodeSetBoolean = stubValueHolder.GetSetter();
            }
        }
        /// <summary>Attaches a backing field to IBarcodeReaderGeneric`1.TryHarder</summary>
        public void AttachBackingFieldToTryHarder()
        {
            // Same as the PureBarcode attach. The two bool properties get separate holders, so
            // setting TryHarder never changes PureBarcode.
            var instanceBehavior = ((IStub) this).InstanceBehavior;
            bool argumentInstance;
            if (TryHarderSetBoolean == null && 
                TryHarderGet == null && 
                instanceBehavior.TryGetValue(this, out argumentInstance))
            {
                var stubValueHolder = new StubValueHolder<bool>(argumentInstance);
                TryHarderGet = stubValueHolder.GetGetter();
                TryHarderSetBoolean = stubValueHolder.GetSetter();
            }
        }
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.CharacterSet</summary>
        [Obsolete]
        string IBarcodeReaderGeneric<T>.CharacterSet
        {
            get
            {
                // Attaching comes before the observer and the delegate lookup, so a holder getter
                // wired on this very first read is the one invoked below.
                AttachBackingFieldToCharacterSet();
                // The observer receives a delegate bound to this property's getter, which lets it
                // record which member was entered. With no observer this step is skipped.
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Func<string>) StubRuntime.BindProperty(typeof (FakesDelegates.Func<string>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "CharacterSet", true, typeof (string)));
                // Copying the field into a local means the null check and the call below use the
                // same delegate, even if the field is reassigned in between.
                var func = CharacterSetGet;
                if (func != null)
                    return func();
                // Reached only when no getter was assigned and the attach step did not wire one.
                // The member string identifies this accessor to the behavior.
                return ((IStub) this).InstanceBehavior.Result<StubIBarcodeReaderGeneric<T>, string>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.get_CharacterSet");
            }
            set
            {
                // The setter repeats the getter's sequence: attach, observe, delegate, fallback.
                // It also passes the assigned value to the observer along with the bound setter
                // delegate.
                AttachBackingFieldToCharacterSet();
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Action<string>) StubRuntime.BindProperty(typeof (FakesDelegates.Action<string>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "CharacterSet", false, typeof (string)), (object) value);
                var action = CharacterSetSetString;
                if (action != null)
                {
                    // Returning right after the delegate keeps the behavior's VoidResult from also
                    // running for the same assignment.
                    action(value);
                    return;
                }
                ((IStub) this).InstanceBehavior.VoidResult<StubIBarcodeReaderGeneric<T>>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.set_CharacterSet");
            }
        }
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.Options</summary>
        ZXing.Common.DecodingOptions IBarcodeReaderGeneric<T>.Options
        {
            get
            {
                // Options is the one property here without the Obsolete marker, but its accessors
                // follow the same attach, observe, delegate and fallback order.
                AttachBackingFieldToOptions();
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Func<ZXing.Common.DecodingOptions>) StubRuntime.BindProperty(typeof (FakesDelegates.Func<ZXing.Common.DecodingOptions>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "Options", true, typeof (ZXing.Common.DecodingOptions)));
                var func = OptionsGet;
                if (func != null)
                    return func();
                // An Options read with no assigned getter and no behavior-supplied value ends
                // here, and returns whatever the behavior yields for get_Options.
                return ((IStub) this).InstanceBehavior.Result<StubIBarcodeReaderGeneric<T>, ZXing.Common.DecodingOptions>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.get_Options");
            }
            set
            {
                // Attaching in the setter as well means the first touch of Options can be a write,
                // and the value then lands in the holder.
                AttachBackingFieldToOptions();
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Action<ZXing.Common.DecodingOptions>) StubRuntime.BindProperty(typeof (FakesDelegates.Action<ZXing.Common.DecodingOptions>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "Options", false, typeof (ZXing.Common.DecodingOptions)), (object) value);
                var action = OptionsSetDecodingOptions;
                if (action != null)
                {
                    // Once the setter delegate has run, returning here keeps the behavior's
                    // VoidResult from also running.
                    action(value);
                    return;
                }
                ((IStub) this).InstanceBehavior.VoidResult<StubIBarcodeReaderGeneric<T>>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.set_Options");
            }
        }
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.PossibleFormats</summary>
        [Obsolete]
        System.Collections.Generic.IList<BarcodeFormat> IBarcodeReaderGeneric<T>.PossibleFormats
        {
            get
            {
                // Uses the same flow as CharacterSet, with the list type carried through both the
                // bound delegate and the holder.
                AttachBackingFieldToPossibleFormats();
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>>) StubRuntime.BindProperty(typeof (FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "PossibleFormats", true, typeof (System.Collections.Generic.IList<BarcodeFormat>)));
                var func = PossibleFormatsGet;
                if (func != null)
                    return func();
                // Without a getter, the list returned comes from the behavior's Result for
                // get_PossibleFormats.
                return ((IStub) this).InstanceBehavior.Result<StubIBarcodeReaderGeneric<T>, System.Collections.Generic.IList<BarcodeFormat>>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.get_PossibleFormats");
            }
            set
            {
                // The observer gets the list reference being assigned as the call's argument.
                AttachBackingFieldToPossibleFormats();
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>>) StubRuntime.BindProperty(typeof (FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "PossibleFormats", false, typeof (System.Collections.Generic.IList<BarcodeFormat>)), (object) value);
                var action = PossibleFormatsSetIListOfBarcodeFormat;
                if (action != null)
                {
                    action(value);
                    return;
                }
                ((IStub) this).InstanceBehavior.VoidResult<StubIBarcodeReaderGeneric<T>>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.set_PossibleFormats");
            }
        }
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.PureBarcode</summary>
        [Obsolete]
        bool IBarcodeReaderGeneric<T>.PureBarcode
        {
            get
            {
                // PureBarcode uses the same flow. Attaching first makes a behavior-supplied bool
                // readable immediately.
                AttachBackingFieldToPureBarcode();
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Func<bool>) StubRuntime.BindProperty(typeof (FakesDelegates.Func<bool>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "PureBarcode", true, typeof (bool)));
                var func = PureBarcodeGet;
                if (func != null)
                    return func();
                // For a bool, whatever the behavior's Result yields for get_PureBarcode becomes
                // the property value when no getter is set.
                return ((IStub) this).InstanceBehavior.Result<StubIBarcodeReaderGeneric<T>, bool>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.get_PureBarcode");
            }
            set
            {
                AttachBackingFieldToPureBarcode();
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Action<bool>) StubRuntime.BindProperty(typeof (FakesDelegates.Action<bool>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "PureBarcode", false, typeof (bool)), (object) value);
                var action = PureBarcodeSetBoolean;
                if (action != null)
                {
                    // If only PureBarcodeSetBoolean is assigned, writes reach it, but reads still
                    // fall back to the behavior, because the attach needed both fields to be null.
                    action(value);
                    return;
                }
                ((IStub) this).InstanceBehavior.VoidResult<StubIBarcodeReaderGeneric<T>>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.set_PureBarcode");
            }
        }
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.ResultFound</summary>
        event Action<Result> IBarcodeReaderGeneric<T>.ResultFound
        {
            add
            {
                // Handlers are combined into the public field, so a test raises ResultFound by
                // invoking ResultFoundEvent directly. Until a handler is added or the field is
                // assigned, it is null.
                this.ResultFoundEvent += value;
            }
            remove
            {
                // Removing a handler that was never added leaves the field unchanged, and removing
                // the last one sets the field back to null.
                this.ResultFoundEvent -= value;
            }
        }
            
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.ResultPointFound</summary>
        event Action<ResultPoint> IBarcodeReaderGeneric<T>.ResultPointFound
        {
            add
            {
                // Works like ResultFound: ResultPointFoundEvent holds the combined handlers for a
                // test to invoke with a ResultPoint.
                this.ResultPointFoundEvent += value;
            }
            remove
            {
                // Delegate removal takes off the last matching entry, so a handler added twice
                // needs two removals.
                this.ResultPointFoundEvent -= value;
            }
        }
            
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.TryHarder</summary>
        [Obsolete]
        bool IBarcodeReaderGeneric<T>.TryHarder
        {
            get
            {
                // TryHarder repeats the PureBarcode pattern, with its own holder and delegate
                // pair.
                AttachBackingFieldToTryHarder();
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Func<bool>) StubRuntime.BindProperty(typeof (FakesDelegates.Func<bool>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "TryHarder", true, typeof (bool)));
                var func = TryHarderGet;
                if (func != null)
                    return func();
                // Used when no TryHarderGet is assigned and the attach found no value for this
                // stub.
                return ((IStub) this).InstanceBehavior.Result<StubIBarcodeReaderGeneric<T>, bool>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.get_TryHarder");
            }
            set
            {
                // The setter attaches first too, so a write can be the first access that wires the
                // holder.
                AttachBackingFieldToTryHarder();
                var instanceObserver = ((IStubObservable) this).InstanceObserver;
                if (instanceObserver != null)
                    instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Action<bool>) StubRuntime.BindProperty(typeof (FakesDelegates.Action<bool>), (object) this, typeof (IBarcodeReaderGeneric<T>) , "TryHarder", false, typeof (bool)), (object) value);
                var action = TryHarderSetBoolean;
                if (action != null)
                {
                    // This runs either the test's own setter or the holder's setter wired by the
                    // attach step.
                    action(value);
                    return;
                }
                ((IStub) this).InstanceBehavior.VoidResult<StubIBarcodeReaderGeneric<T>>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.set_TryHarder");
            }
        }
        
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.Decode()</summary>
        Result IBarcodeReaderGeneric<T>.Decode(LuminanceSource luminanceSource)
        {
            // Decode overloads have no backing-field step. The observer is notified with the
            // interface method bound as a delegate plus its argument, and then
            // DecodeLuminanceSource decides the Result.
            var instanceObserver = ((IStubObservable) this).InstanceObserver;
            if (instanceObserver != null)
                instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Func<LuminanceSource, Result>) ((IBarcodeReaderGeneric<T>) this).Decode, (object) luminanceSource);
            var func = DecodeLuminanceSource;
            if (func != null)
                return func(luminanceSource);
            // All three overloads pass the same member string, so a behavior sees only the method
            // name and not which overload was called.
            return ((IStub) this).InstanceBehavior.Result<StubIBarcodeReaderGeneric<T>, Result>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.Decode");
        }
            
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.Decode()</summary>
        Result IBarcodeReaderGeneric<T>.Decode(T barcodeBitmap)
        {
            // When T is a value type, the bitmap argument is boxed to object for the observer.
            var instanceObserver = ((IStubObservable) this).InstanceObserver;
            if (instanceObserver != null)
                instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Func<T, Result>) ((IBarcodeReaderGeneric<T>) this).Decode, (object) barcodeBitmap);
            // DecodeT0 is the field for the overload that takes the generic bitmap type T.
            var func = DecodeT0;
            if (func != null)
                return func(barcodeBitmap);
            // With DecodeT0 unassigned, the Result comes from the behavior under the shared Decode
            // member string.
            return ((IStub) this).InstanceBehavior.Result<StubIBarcodeReaderGeneric<T>, Result>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.Decode");
        }
            
        /// <summary>Sets the stub of IBarcodeReaderGeneric`1.Decode()</summary>
        Result IBarcodeReaderGeneric<T>.Decode(byte[] rawRGB, int width, int height, RGBLuminanceSource.BitmapFormat format)
        {
            var instanceObserver = ((IStubObservable) this).InstanceObserver;
            // With four parameters, the arguments reach the observer as an object array in
            // declaration order: rawRGB, width, height, format. The two ints and the enum are
            // boxed.
            if (instanceObserver != null)
                instanceObserver.Enter(typeof (IBarcodeReaderGeneric<T>), (Delegate) (FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result>) ((IBarcodeReaderGeneric<T>) this).Decode, new object[] {
                    (object) rawRGB,
                    (object) width,
                    (object) height,
                    (object) format
                });
            var func = DecodeByteArrayInt32Int32RGBLuminanceSourceBitmapFormat;
            // rawRGB, width, height and format go to the delegate unchanged. The stub does not
            // check whether the dimensions match the array's length.
            if (func != null)
                return func(rawRGB, width, height, format);
            // Reached whenever the raw-bytes overload has no delegate assigned.
            return ((IStub) this).InstanceBehavior.Result<StubIBarcodeReaderGeneric<T>, Result>(this, "ZXing.IBarcodeReaderGeneric`1<!0>.Decode");
        }
    }
}
