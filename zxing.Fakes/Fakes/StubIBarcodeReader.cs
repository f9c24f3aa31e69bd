/*
 * Stands in for an IBarcodeReader in tests, letting each interface member be replaced by a
 * delegate that test code assigns to a public field. Every decode call and property access follows
 * the same order: report the call to the InstanceObserver if one is set, then run the matching
 * delegate, and fall back to InstanceBehavior only when that delegate is null. Before every
 * property get or set, an Attach method may create a shared value holder, so one property can keep
 * a stored value across calls. The two events only keep their handlers in public fields, so test
 * code raises them by invoking those fields.
 */
using System.Drawing;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing.Common;

namespace ZXing.Fakes
{

/// <summary>
/// Stub type of ZXing.IBarcodeReader
/// </summary>
[StubClass(typeof(IBarcodeReader))]
[System.Diagnostics.DebuggerDisplay("Stub of IBarcodeReader")]
[System.Diagnostics.DebuggerNonUserCode]
public class StubIBarcodeReader : StubBase<ZXing.IBarcodeReader>, IBarcodeReader
{
        #region Methods

        #region ZXing.IBarcodeReader Members
    
        #region Decode(barcodeBitmap) Method

        /// <summary>
        /// Replaces Decode(Bitmap) when non-null: its return value becomes the stub's result and
        /// the bitmap is passed through unchanged.
        /// </summary>
        public FakesDelegates.Func<System.Drawing.Bitmap,ZXing.Result> DecodeBitmap;

        /// <summary>
        /// Explicit implementation, so callers reach it only through an IBarcodeReader reference;
        /// tests configure it through DecodeBitmap instead of calling it directly.
        /// </summary>
        ZXing.Result IBarcodeReader.Decode(System.Drawing.Bitmap barcodeBitmap) 
        {
            IStubObserver observer = this.InstanceObserver;
            if (observer != null)
            {
                // The cast is needed because an explicit member cannot be named through the class,
                // and the resulting delegate identifies the Decode overload being entered.
                var value = new FakesDelegates.Func<System.Drawing.Bitmap,ZXing.Result>(((IBarcodeReader)this).Decode);
                // The observer is told before the configured delegate runs, so it records the call
                // even if that delegate throws.
                observer.Enter(typeof(IBarcodeReader), value, barcodeBitmap);
            }
        
            // Reading the field once into a local makes the null check and the invocation use the
            // same delegate even if the field is reassigned in between.
            var func = this.DecodeBitmap;
            // When DecodeBitmap is null, the result comes from InstanceBehavior; all three Decode
            // overloads pass that behavior the same member name, so a behavior keyed on the name
            // cannot tell them apart.
            return func != null ? func(barcodeBitmap) : this.InstanceBehavior.Result<StubIBarcodeReader,Result>(this, "ZXing.IBarcodeReader.Decode");
        }
        
        #endregion
    
        #region Decode(luminanceSource) Method

        /// <summary>
        /// Replaces Decode(LuminanceSource); left null, the call falls through to InstanceBehavior
        /// just as the Bitmap overload does.
        /// </summary>
        public FakesDelegates.Func<ZXing.LuminanceSource,ZXing.Result> DecodeLuminanceSource;

        ZXing.Result IBarcodeReader.Decode(ZXing.LuminanceSource luminanceSource) 
        {
            IStubObserver observer = this.InstanceObserver;
            if (observer != null)
            {
                var value = new FakesDelegates.Func<ZXing.LuminanceSource,ZXing.Result>(((IBarcodeReader)this).Decode);
                observer.Enter(typeof(IBarcodeReader), value, luminanceSource);
            }
        
            var func = this.DecodeLuminanceSource;
            return func != null ? func(luminanceSource) : this.InstanceBehavior.Result<StubIBarcodeReader,Result>(this, "ZXing.IBarcodeReader.Decode");
        }
        
        #endregion
    
        #region Decode(rawRGB,width,height,format) Method

        /// <summary>
        /// Replaces the raw-pixel Decode overload and receives the byte array, width, height and
        /// bitmap format exactly as the caller passed them.
        /// </summary>
        public FakesDelegates.Func<byte[],int,int,ZXing.RGBLuminanceSource.BitmapFormat,ZXing.Result> DecodeByteArrayInt32Int32RGBLuminanceSourceBitmapFormat;

        ZXing.Result IBarcodeReader.Decode(byte[] rawRGB, int width, int height, ZXing.RGBLuminanceSource.BitmapFormat format) 
        {
            IStubObserver observer = this.InstanceObserver;
            if (observer != null)
            {
                var value = new FakesDelegates.Func<byte[],int,int,ZXing.RGBLuminanceSource.BitmapFormat,ZXing.Result>(((IBarcodeReader)this).Decode);
                // With four arguments, Enter receives them packed into one object array in
                // parameter order, rawRGB first and format last, while the single-argument
                // overloads pass their argument directly.
                observer.Enter(typeof(IBarcodeReader), value, new object[] { rawRGB, width, height, format });
            }
        
            var func = this.DecodeByteArrayInt32Int32RGBLuminanceSourceBitmapFormat;
            // Arguments reach the configured delegate unchecked, so width and height need not
            // match the array length unless the delegate checks them.
            return func != null ? func(rawRGB, width, height, format) : this.InstanceBehavior.Result<StubIBarcodeReader,Result>(this, "ZXing.IBarcodeReader.Decode");
        }
        
        #endregion
    
        #region add_ResultFound(value) Method

        /// <summary>
        /// Holds every handler attached through IBarcodeReader.ResultFound; test code can invoke
        /// this field to act as if the reader reported a result.
        /// </summary>
        public System.Action<Result> ResultFoundEvent;

        /// <summary>
        /// Add and remove only combine or detach delegates on the public field, and neither
        /// accessor reports to the observer or consults InstanceBehavior.
        /// </summary>
        event System.Action<Result> IBarcodeReader.ResultFound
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
        
        #endregion
    
        #region add_ResultPointFound(value) Method

        /// <summary>
        /// Same role as ResultFoundEvent for ResultPointFound, so invoking it with a ResultPoint
        /// reaches every handler the code under test has attached.
        /// </summary>
        public System.Action<ResultPoint> ResultPointFoundEvent;

        event System.Action<ResultPoint> IBarcodeReader.ResultPointFound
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
        
        #endregion

        #endregion
        #endregion
        
        #region Properties

        #region ZXing.IBarcodeReader Members
    
        #region CharacterSet Property

        /// <summary>
        /// Backs CharacterSet with a stored value only when neither CharacterSet delegate is set
        /// and the behavior supplies a string; if a test set only one delegate, the other accessor
        /// still goes to the behavior.
        /// </summary>
        public void AttachBackingFieldToCharacterSet()
        {
            var behavior = this.InstanceBehavior;
            // Once the holder is attached both delegates are non-null, so later calls skip this
            // block and the first supplied value is not fetched again.
            if (CharacterSetSetString == null && CharacterSetGet == null && behavior.TryGetValue<string>(this, out  var value))
            {
                // Getter and setter come from one holder and share its value, so a value set
                // through the interface is what the next get returns.
                var holder = new StubValueHolder<string>(value);
                CharacterSetGet = holder.GetGetter();
                CharacterSetSetString = holder.GetSetter();
            }
        }

        #pragma warning disable CS0618

        /// <summary>
        /// Public so tests can assign the getter and setter for CharacterSet directly; assigning
        /// either one turns off the automatic backing field.
        /// </summary>
        public FakesDelegates.Func<string> CharacterSetGet;
        public FakesDelegates.Action<string> CharacterSetSetString;
        
        [System.Obsolete]
        string IBarcodeReader.CharacterSet
        {
            get
            {
                // Attaching runs before the observer and the delegate lookup, so even the very
                // first get can already be served by the backing holder.
                AttachBackingFieldToCharacterSet();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    // BindProperty with true builds a delegate for the getter, and with false for
                    // the setter, so the observer is given the accessor actually entered.
                    var value = (FakesDelegates.Func<string>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Func<string>), this, typeof(IBarcodeReader), "CharacterSet", true, typeof(string));
                    observer.Enter(typeof(IBarcodeReader), value);
                }

                var func = this.CharacterSetGet;
                // With no getter and no backing holder, the value comes from InstanceBehavior
                // under the accessor name get_CharacterSet.
                return func != null ? func() : this.InstanceBehavior.Result<StubIBarcodeReader,string>(this, "ZXing.IBarcodeReader.get_CharacterSet");
            }
            set
            {
                AttachBackingFieldToCharacterSet();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    var setValue = (FakesDelegates.Action<string>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Action<string>), this, typeof(IBarcodeReader), "CharacterSet", false, typeof(string));
                    observer.Enter(typeof(IBarcodeReader), setValue, value);
                }

                // A null setter does not store the value; the set is handed to InstanceBehavior as
                // a void call named set_CharacterSet.
                var func = this.CharacterSetSetString;
                if (func != null)
                {
                    func(value);
                }
                else
                {
                    this.InstanceBehavior.VoidResult<StubIBarcodeReader>(this, "ZXing.IBarcodeReader.set_CharacterSet");
                }
            }
        }

        #pragma warning restore CS0618
        
        #endregion
    
        #region Options Property

        /// <summary>
        /// Options follows the same attach rule as CharacterSet, with DecodingOptions as the stored
        /// type; the holder keeps whatever reference is set, including null.
        /// </summary>
        public void AttachBackingFieldToOptions()
        {
            var behavior = this.InstanceBehavior;
            if (OptionsSetDecodingOptions == null && OptionsGet == null && behavior.TryGetValue<ZXing.Common.DecodingOptions>(this, out  var value))
            {
                var holder = new StubValueHolder<ZXing.Common.DecodingOptions>(value);
                OptionsGet = holder.GetGetter();
                OptionsSetDecodingOptions = holder.GetSetter();
            }
        }

        /// <summary>
        /// Assigning OptionsGet alone makes every get return its result while sets still go to the
        /// setter delegate or the behavior.
        /// </summary>
        public FakesDelegates.Func<ZXing.Common.DecodingOptions> OptionsGet;
        public FakesDelegates.Action<ZXing.Common.DecodingOptions> OptionsSetDecodingOptions;
        
        ZXing.Common.DecodingOptions IBarcodeReader.Options
        {
            get
            {
                AttachBackingFieldToOptions();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    var value = (FakesDelegates.Func<ZXing.Common.DecodingOptions>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Func<ZXing.Common.DecodingOptions>), this, typeof(IBarcodeReader), "Options", true, typeof(ZXing.Common.DecodingOptions));
                    observer.Enter(typeof(IBarcodeReader), value);
                }

                var func = this.OptionsGet;
                // For example, a test that sets OptionsGet to return a prepared DecodingOptions
                // gets that instance back on every read, and the behavior is never consulted for
                // it.
                return func != null ? func() : this.InstanceBehavior.Result<StubIBarcodeReader,ZXing.Common.DecodingOptions>(this, "ZXing.IBarcodeReader.get_Options");
            }
            set
            {
                AttachBackingFieldToOptions();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    var setValue = (FakesDelegates.Action<ZXing.Common.DecodingOptions>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Action<ZXing.Common.DecodingOptions>), this, typeof(IBarcodeReader), "Options", false, typeof(ZXing.Common.DecodingOptions));
                    observer.Enter(typeof(IBarcodeReader), setValue, value);
                }

                var func = this.OptionsSetDecodingOptions;
                if (func != null)
                {
                    func(value);
                }
                else
                {
                    this.InstanceBehavior.VoidResult<StubIBarcodeReader>(this, "ZXing.IBarcodeReader.set_Options");
                }
            }
        }
        
        #endregion
    
        #region PossibleFormats Property

        /// <summary>
        /// Backs PossibleFormats with a holder when the behavior can supply a list of barcode
        /// formats and neither delegate is set.
        /// </summary>
        public void AttachBackingFieldToPossibleFormats()
        {
            var behavior = this.InstanceBehavior;
            if (PossibleFormatsSetIListOfBarcodeFormat == null && PossibleFormatsGet == null && behavior.TryGetValue<System.Collections.Generic.IList<ZXing.BarcodeFormat>>(this, out  var value))
            {
                var holder = new StubValueHolder<System.Collections.Generic.IList<ZXing.BarcodeFormat>>(value);
                // Only the list reference is shared through the holder, so changes made to the
                // list's contents show up on every later get.
                PossibleFormatsGet = holder.GetGetter();
                PossibleFormatsSetIListOfBarcodeFormat = holder.GetSetter();
            }
        }

        #pragma warning disable CS0618

        /// <summary>
        /// Getter and setter for PossibleFormats; when both are null and no holder is attached,
        /// reads and writes go to InstanceBehavior.
        /// </summary>
        public FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsGet;
        public FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsSetIListOfBarcodeFormat;

        [System.Obsolete]
        System.Collections.Generic.IList<BarcodeFormat> IBarcodeReader.PossibleFormats
        {
            get
            {
                AttachBackingFieldToPossibleFormats();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    var value = (FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Func<System.Collections.Generic.IList<BarcodeFormat>>), this, typeof(IBarcodeReader), "PossibleFormats", true, typeof(System.Collections.Generic.IList<BarcodeFormat>));
                    observer.Enter(typeof(IBarcodeReader), value);
                }

                var func = this.PossibleFormatsGet;
                // A null getter with no holder returns whatever the behavior supplies for
                // get_PossibleFormats.
                return func != null ? func() : this.InstanceBehavior.Result<StubIBarcodeReader,System.Collections.Generic.IList<BarcodeFormat>>(this, "ZXing.IBarcodeReader.get_PossibleFormats");
            }
            set
            {
                AttachBackingFieldToPossibleFormats();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    var setValue = (FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Action<System.Collections.Generic.IList<BarcodeFormat>>), this, typeof(IBarcodeReader), "PossibleFormats", false, typeof(System.Collections.Generic.IList<BarcodeFormat>));
                    observer.Enter(typeof(IBarcodeReader), setValue, value);
                }

                var func = this.PossibleFormatsSetIListOfBarcodeFormat;
                if (func != null)
                {
                    func(value);
                }
                else
                {
                    this.InstanceBehavior.VoidResult<StubIBarcodeReader>(this, "ZXing.IBarcodeReader.set_PossibleFormats");
                }
            }
        }

        #pragma warning restore CS0618
        
        #endregion
    
        #region PureBarcode Property

        /// <summary>
        /// For example, if the behavior supplies false here, the first access attaches a holder and
        /// a get returns false; setting true then makes the next get return true.
        /// </summary>
        public void AttachBackingFieldToPureBarcode()
        {
            var behavior = this.InstanceBehavior;
            if (PureBarcodeSetBoolean == null && PureBarcodeGet == null && behavior.TryGetValue<bool>(this, out  var value))
            {
                var holder = new StubValueHolder<bool>(value);
                PureBarcodeGet = holder.GetGetter();
                PureBarcodeSetBoolean = holder.GetSetter();
            }
        }

        #pragma warning disable CS0618

        /// <summary>
        /// PureBarcode getter and setter; because they are bool, a behavior value of false is
        /// stored like any other value and still attaches the holder.
        /// </summary>
        public FakesDelegates.Func<bool> PureBarcodeGet;
        public FakesDelegates.Action<bool> PureBarcodeSetBoolean;
        
        [System.Obsolete]
        bool IBarcodeReader.PureBarcode
        {
            get
            {
                AttachBackingFieldToPureBarcode();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    var value = (FakesDelegates.Func<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Func<bool>), this, typeof(IBarcodeReader), "PureBarcode", true, typeof(bool));
                    observer.Enter(typeof(IBarcodeReader), value);
                }

                var func = this.PureBarcodeGet;
                // Without a getter or holder, the bool comes from InstanceBehavior for
                // get_PureBarcode.
                return func != null ? func() : this.InstanceBehavior.Result<StubIBarcodeReader,bool>(this, "ZXing.IBarcodeReader.get_PureBarcode");
            }
            set
            {
                AttachBackingFieldToPureBarcode();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    var setValue = (FakesDelegates.Action<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Action<bool>), this, typeof(IBarcodeReader), "PureBarcode", false, typeof(bool));
                    observer.Enter(typeof(IBarcodeReader), setValue, value);
                }

                var func = this.PureBarcodeSetBoolean;
                if (func != null)
                {
                    func(value);
                }
                else
                {
                    this.InstanceBehavior.VoidResult<StubIBarcodeReader>(this, "ZXing.IBarcodeReader.set_PureBarcode");
                }
            }
        }

        #pragma warning restore CS0618
        
        #endregion
    
        #region TryHarder Property

        /// <summary>
        /// TryHarder uses the same bool holder rule as PureBarcode, but each property gets its own
        /// holder, so setting one never changes the other.
        /// </summary>
        public void AttachBackingFieldToTryHarder()
        {
            var behavior = this.InstanceBehavior;
            if (TryHarderSetBoolean == null && TryHarderGet == null && behavior.TryGetValue<bool>(this, out  var value))
            {
                var holder = new StubValueHolder<bool>(value);
                TryHarderGet = holder.GetGetter();
                TryHarderSetBoolean = holder.GetSetter();
            }
        }

        #pragma warning disable CS0618

        /// <summary>
        /// Tests assign these to read or write TryHarder directly; once assigned, the behavior is
        /// no longer asked for a starting value.
        /// </summary>
        public FakesDelegates.Func<bool> TryHarderGet;
        public FakesDelegates.Action<bool> TryHarderSetBoolean;
        
        [System.Obsolete]
        bool IBarcodeReader.TryHarder
        {
            get
            {
                AttachBackingFieldToTryHarder();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    var value = (FakesDelegates.Func<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Func<bool>), this, typeof(IBarcodeReader), "TryHarder", true, typeof(bool));
                    observer.Enter(typeof(IBarcodeReader), value);
                }

                // Each get re-reads the field, so a getter assigned partway through a test takes
                // effect on the next read.
                var func = this.TryHarderGet;
                return func != null ? func() : this.InstanceBehavior.Result<StubIBarcodeReader,bool>(this, "ZXing.IBarcodeReader.get_TryHarder");
            }
            set
            {
                AttachBackingFieldToTryHarder();
                IStubObserver observer = this.InstanceObserver;
                if (observer != null)
                {
                    var setValue = (FakesDelegates.Action<bool>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(FakesDelegates.Action<bool>), this, typeof(IBarcodeReader), "TryHarder", false, typeof(bool));
                    observer.Enter(typeof(IBarcodeReader), setValue, value);
                }

                // The setter sees the value only after the observer has been notified, matching
                // the order used by every other accessor.
                var func = this.TryHarderSetBoolean;
                if (func != null)
                {
                    func(value);
                }
                else
                {
                    // Without a setter or holder, assigning TryHarder is handed to
                    // InstanceBehavior under set_TryHarder and no value is kept.
                    this.InstanceBehavior.VoidResult<StubIBarcodeReader>(this, "ZXing.IBarcodeReader.set_TryHarder");
                }
            }
        }

        #pragma warning restore CS0618
        
        #endregion
    
        #endregion
        #endregion
}
}
