/*
 * Stands in for IMultipleBarcodeReader in tests, with one or two public delegate fields per
 * interface member that a test assigns to script it. Each property accessor and DecodeMultiple
 * overload follows one path: for properties, attach a backing value if the behavior offers one;
 * then report the call to the instance observer when one is set; then invoke the matching delegate
 * or, when it is null, defer to InstanceBehavior with a fixed member name. The two events keep
 * their handlers in public delegate fields instead, so a test can raise them by invoking those
 * fields.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing;
using ZXing.Common;

namespace ZXing.Fakes
{
    /// <summary>Stub type of ZXing.IMultipleBarcodeReader</summary>
    [StubClass(typeof(IMultipleBarcodeReader))]
    [DebuggerDisplay("Stub of IMultipleBarcodeReader")]
    [DebuggerNonUserCode]
    public class StubIMultipleBarcodeReader : StubBase<IMultipleBarcodeReader>, IMultipleBarcodeReader
    {
        #region CharacterSet

        /// <summary>Sets the stub of IMultipleBarcodeReader.get_CharacterSet()</summary>
        public FakesDelegates.Func<string> CharacterSetGet;

        /// <summary>Sets the stub of IMultipleBarcodeReader.set_CharacterSet(String value)</summary>
        public FakesDelegates.Action<string> CharacterSetSetString;

        /// <summary>Attaches a backing field to stub property IMultipleBarcodeReader.CharacterSet</summary>
        public void AttachBackingFieldToCharacterSet()
        {
            // Runs at the start of every CharacterSet get and set, so the first access after
            // construction is where a backing value can be attached.
            IStubBehavior behavior = ((IStub)this).InstanceBehavior;
            string value;
            // Attaches only when the test has set neither delegate and the behavior yields a
            // value; once either delegate is non-null, including after an earlier attach, this
            // does nothing, so a test's own delegates are not replaced here.
            if ((this.CharacterSetSetString == null) && (this.CharacterSetGet == null) && behavior.TryGetValue(this, out value))
            {
            // Both delegates come from one holder seeded with the behavior's value, which is how a
            // set through the interface is meant to reach a later get.
            var holder = new StubValueHolder<string>(value);
            this.CharacterSetGet = holder.GetGetter();
            this.CharacterSetSetString = holder.GetSetter();
            }
        }

        /// <summary>
        /// Explicit implementation, reachable only through an IMultipleBarcodeReader reference;
        /// getter and setter each attach, then notify the observer, then use the delegate or the
        /// behavior.
        /// </summary>
        [Obsolete]
        string IMultipleBarcodeReader.CharacterSet
        {
            get
            {
                // Attaching before the delegate is read lets a behavior-supplied value serve this
                // very call rather than only later ones.
                this.AttachBackingFieldToCharacterSet();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    // BindProperty builds a delegate for the accessor so the observer can tell
                    // which member ran; the true flag with a Func type selects the getter.
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>), this, typeof(IMultipleBarcodeReader), "CharacterSet", true, typeof(string));
                    observer.Enter(typeof(IMultipleBarcodeReader), method);
                }
                // Copied to a local so the checked delegate is the one called even if the public
                // field changes meanwhile.
                var func = this.CharacterSetGet;
                if (func != null)
                    return func();
                else
                    return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReader, string>(this, "ZXing.IMultipleBarcodeReader.get_CharacterSet");
            }
            set
            {
                this.AttachBackingFieldToCharacterSet();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    // Here the flag is false and the type is an Action<string>, binding the
                    // setter; the observer also receives the value being assigned.
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string>), this, typeof(IMultipleBarcodeReader), "CharacterSet", false, typeof(string));
                    // The observer sees the incoming value before the setter delegate runs, so it
                    // records the assignment even if the delegate then throws.
                    observer.Enter(typeof(IMultipleBarcodeReader), method, value);
                }
                var action = this.CharacterSetSetString;
                // With no setter delegate the assignment goes to VoidResult, so the behavior, not
                // this stub, decides what an unscripted assignment does.
                if (action != null)
                    action(value);
                else
                    ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReader>(this, "ZXing.IMultipleBarcodeReader.set_CharacterSet");
            }
        }

        #endregion

        #region Options

        /// <summary>Sets the stub of IMultipleBarcodeReader.get_Options()</summary>
        public FakesDelegates.Func<ZXing.Common.DecodingOptions> OptionsGet;

        /// <summary>Sets the stub of IMultipleBarcodeReader.set_Options(DecodingOptions value)</summary>
        public FakesDelegates.Action<ZXing.Common.DecodingOptions> OptionsSetDecodingOptions;

        /// <summary>Attaches a backing field to stub property IMultipleBarcodeReader.Options</summary>
        public void AttachBackingFieldToOptions()
        {
            // Same rule as for CharacterSet: attaches only when both Options delegates are null
            // and the behavior yields a DecodingOptions value.
            IStubBehavior behavior = ((IStub)this).InstanceBehavior;
            ZXing.Common.DecodingOptions value;
            if ((this.OptionsSetDecodingOptions == null) && (this.OptionsGet == null) && behavior.TryGetValue(this, out value))
            {
            var holder = new StubValueHolder<ZXing.Common.DecodingOptions>(value);
            this.OptionsGet = holder.GetGetter();
            this.OptionsSetDecodingOptions = holder.GetSetter();
            }
        }

        /// <summary>
        /// This property carries no Obsolete attribute; its accessors otherwise follow the same
        /// attach, observe, then delegate-or-behavior path.
        /// </summary>
        ZXing.Common.DecodingOptions IMultipleBarcodeReader.Options
        {
            get
            {
                // Getter and setter both attach first, so whichever accessor a test touches first
                // is where seeding happens.
                this.AttachBackingFieldToOptions();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.DecodingOptions>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.DecodingOptions>), this, typeof(IMultipleBarcodeReader), "Options", true, typeof(ZXing.Common.DecodingOptions));
                    observer.Enter(typeof(IMultipleBarcodeReader), method);
                }
                var func = this.OptionsGet;
                // A null OptionsGet with no backing value leaves the returned DecodingOptions
                // entirely to the behavior's Result for get_Options.
                if (func != null)
                    return func();
                else
                    return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReader, ZXing.Common.DecodingOptions>(this, "ZXing.IMultipleBarcodeReader.get_Options");
            }
            set
            {
                this.AttachBackingFieldToOptions();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.DecodingOptions>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.DecodingOptions>), this, typeof(IMultipleBarcodeReader), "Options", false, typeof(ZXing.Common.DecodingOptions));
                    observer.Enter(typeof(IMultipleBarcodeReader), method, value);
                }
                var action = this.OptionsSetDecodingOptions;
                if (action != null)
                    action(value);
                else
                    ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReader>(this, "ZXing.IMultipleBarcodeReader.set_Options");
            }
        }

        #endregion

        #region PossibleFormats

        /// <summary>Sets the stub of IMultipleBarcodeReader.get_PossibleFormats()</summary>
        public FakesDelegates.Func<IList<BarcodeFormat>> PossibleFormatsGet;

        /// <summary>Sets the stub of IMultipleBarcodeReader.set_PossibleFormats(IList`1 value)</summary>
        public FakesDelegates.Action<IList<BarcodeFormat>> PossibleFormatsSetIListOfBarcodeFormat;

        /// <summary>Attaches a backing field to stub property IMultipleBarcodeReader.PossibleFormats</summary>
        public void AttachBackingFieldToPossibleFormats()
        {
            IStubBehavior behavior = ((IStub)this).InstanceBehavior;
            IList<BarcodeFormat> value;
            if ((this.PossibleFormatsSetIListOfBarcodeFormat == null) && (this.PossibleFormatsGet == null) && behavior.TryGetValue(this, out value))
            {
            var holder = new StubValueHolder<IList<BarcodeFormat>>(value);
            this.PossibleFormatsGet = holder.GetGetter();
            this.PossibleFormatsSetIListOfBarcodeFormat = holder.GetSetter();
            }
        }

        /// <summary>
        /// Explicit, obsolete-marked list property; once attached, its getter and setter share one
        /// holder like the other properties.
        /// </summary>
        [Obsolete]
        IList<BarcodeFormat> IMultipleBarcodeReader.PossibleFormats
        {
            get
            {
                this.AttachBackingFieldToPossibleFormats();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<IList<BarcodeFormat>>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<IList<BarcodeFormat>>), this, typeof(IMultipleBarcodeReader), "PossibleFormats", true, typeof(IList<BarcodeFormat>));
                    observer.Enter(typeof(IMultipleBarcodeReader), method);
                }
                // Returns whatever list PossibleFormatsGet gives, null included; this stub adds no
                // checks on the list.
                var func = this.PossibleFormatsGet;
                if (func != null)
                    return func();
                else
                    return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReader, IList<BarcodeFormat>>(this, "ZXing.IMultipleBarcodeReader.get_PossibleFormats");
            }
            set
            {
                this.AttachBackingFieldToPossibleFormats();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<IList<BarcodeFormat>>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<IList<BarcodeFormat>>), this, typeof(IMultipleBarcodeReader), "PossibleFormats", false, typeof(IList<BarcodeFormat>));
                    observer.Enter(typeof(IMultipleBarcodeReader), method, value);
                }
                var action = this.PossibleFormatsSetIListOfBarcodeFormat;
                if (action != null)
                    action(value);
                else
                    ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReader>(this, "ZXing.IMultipleBarcodeReader.set_PossibleFormats");
            }
        }

        #endregion

        #region PureBarcode

        /// <summary>Sets the stub of IMultipleBarcodeReader.get_PureBarcode()</summary>
        public FakesDelegates.Func<bool> PureBarcodeGet;

        /// <summary>Sets the stub of IMultipleBarcodeReader.set_PureBarcode(Boolean value)</summary>
        public FakesDelegates.Action<bool> PureBarcodeSetBoolean;

        /// <summary>Attaches a backing field to stub property IMultipleBarcodeReader.PureBarcode</summary>
        public void AttachBackingFieldToPureBarcode()
        {
            IStubBehavior behavior = ((IStub)this).InstanceBehavior;
            bool value;
            // If TryGetValue finds no bool, no holder is made, and every read without a scripted
            // getter falls through to Result again.
            if ((this.PureBarcodeSetBoolean == null) && (this.PureBarcodeGet == null) && behavior.TryGetValue(this, out value))
            {
            var holder = new StubValueHolder<bool>(value);
            this.PureBarcodeGet = holder.GetGetter();
            this.PureBarcodeSetBoolean = holder.GetSetter();
            }
        }

        /// <summary>
        /// PureBarcode and TryHarder are bool properties built the same way; with neither delegate
        /// nor backing value, a read returns what the behavior's Result gives for bool.
        /// </summary>
        [Obsolete]
        bool IMultipleBarcodeReader.PureBarcode
        {
            get
            {
                this.AttachBackingFieldToPureBarcode();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(IMultipleBarcodeReader), "PureBarcode", true, typeof(bool));
                    observer.Enter(typeof(IMultipleBarcodeReader), method);
                }
                var func = this.PureBarcodeGet;
                if (func != null)
                    return func();
                else
                    return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReader, bool>(this, "ZXing.IMultipleBarcodeReader.get_PureBarcode");
            }
            set
            {
                this.AttachBackingFieldToPureBarcode();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool>), this, typeof(IMultipleBarcodeReader), "PureBarcode", false, typeof(bool));
                    observer.Enter(typeof(IMultipleBarcodeReader), method, value);
                }
                var action = this.PureBarcodeSetBoolean;
                if (action != null)
                    action(value);
                else
                    ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReader>(this, "ZXing.IMultipleBarcodeReader.set_PureBarcode");
            }
        }

        #endregion

        #region ResultFoundEvent

        /// <summary>Sets the stub of IMultipleBarcodeReader.add_ResultFound(Action`1 value)</summary>
        public Action<Result> ResultFoundEvent;

        /// <summary>
        /// Adding and removing handlers only combine them into ResultFoundEvent, which is null
        /// while no handler is attached; subscribing is not reported to the observer and no
        /// behavior is consulted.
        /// </summary>
        event Action<Result> IMultipleBarcodeReader.ResultFound
        {
            add { this.ResultFoundEvent += value; }
            remove { this.ResultFoundEvent -= value; }
        }

        #endregion

        #region ResultPointFoundEvent

        /// <summary>Sets the stub of IMultipleBarcodeReader.add_ResultPointFound(Action`1 value)</summary>
        public Action<ResultPoint> ResultPointFoundEvent;

        /// <summary>
        /// ResultPointFoundEvent works the same way; removing a handler that was never added leaves
        /// the field unchanged.
        /// </summary>
        event Action<ResultPoint> IMultipleBarcodeReader.ResultPointFound
        {
            add { this.ResultPointFoundEvent += value; }
            remove { this.ResultPointFoundEvent -= value; }
        }

        #endregion

        #region TryHarder

        /// <summary>Sets the stub of IMultipleBarcodeReader.get_TryHarder()</summary>
        public FakesDelegates.Func<bool> TryHarderGet;

        /// <summary>Sets the stub of IMultipleBarcodeReader.set_TryHarder(Boolean value)</summary>
        public FakesDelegates.Action<bool> TryHarderSetBoolean;

        /// <summary>Attaches a backing field to stub property IMultipleBarcodeReader.TryHarder</summary>
        public void AttachBackingFieldToTryHarder()
        {
            IStubBehavior behavior = ((IStub)this).InstanceBehavior;
            bool value;
            // Attaches under the same both-null rule; a test that sets only TryHarderGet gets no
            // holder, so assignments then go to VoidResult unless TryHarderSetBoolean is also set.
            if ((this.TryHarderSetBoolean == null) && (this.TryHarderGet == null) && behavior.TryGetValue(this, out value))
            {
            var holder = new StubValueHolder<bool>(value);
            this.TryHarderGet = holder.GetGetter();
            this.TryHarderSetBoolean = holder.GetSetter();
            }
        }

        [Obsolete]
        bool IMultipleBarcodeReader.TryHarder
        {
            get
            {
                this.AttachBackingFieldToTryHarder();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(IMultipleBarcodeReader), "TryHarder", true, typeof(bool));
                    observer.Enter(typeof(IMultipleBarcodeReader), method);
                }
                var func = this.TryHarderGet;
                if (func != null)
                    return func();
                else
                    return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReader, bool>(this, "ZXing.IMultipleBarcodeReader.get_TryHarder");
            }
            set
            {
                this.AttachBackingFieldToTryHarder();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var method = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool>)StubRuntime.BindProperty(
                        typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool>), this, typeof(IMultipleBarcodeReader), "TryHarder", false, typeof(bool));
                    observer.Enter(typeof(IMultipleBarcodeReader), method, value);
                }
                var action = this.TryHarderSetBoolean;
                if (action != null)
                    action(value);
                else
                    ((IStub)this).InstanceBehavior.VoidResult<StubIMultipleBarcodeReader>(this, "ZXing.IMultipleBarcodeReader.set_TryHarder");
            }
        }

        #endregion

        #region DecodeMultipleBitmap

        /// <summary>Sets the stub of IMultipleBarcodeReader.DecodeMultiple(Bitmap barcodeBitmap)</summary>
        public FakesDelegates.Func<Bitmap, Result[]> DecodeMultipleBitmap;

        /// <summary>
        /// First of three DecodeMultiple overloads; each has its own delegate field, and only the
        /// one matching the called overload is consulted.
        /// </summary>
        Result[] IMultipleBarcodeReader.DecodeMultiple(Bitmap barcodeBitmap)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // The Func<Bitmap, Result[]> type picks this overload out of the three when the
                // observer's delegate is built.
                var method = new FakesDelegates.Func<Bitmap, Result[]>(((IMultipleBarcodeReader)this).DecodeMultiple);
                observer.Enter(typeof(IMultipleBarcodeReader), method, barcodeBitmap);
            }
            var func = this.DecodeMultipleBitmap;
            // With no delegate set, the returned array, null or empty included, comes from the
            // behavior; the name string passed is shared by all three overloads.
            if (func != null)
                return func(barcodeBitmap);
            else
                return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReader, Result[]>(this, "ZXing.IMultipleBarcodeReader.DecodeMultiple");
        }

        #endregion

        #region DecodeMultipleLuminanceSource

        /// <summary>Sets the stub of IMultipleBarcodeReader.DecodeMultiple(LuminanceSource luminanceSource)</summary>
        public FakesDelegates.Func<LuminanceSource, Result[]> DecodeMultipleLuminanceSource;

        Result[] IMultipleBarcodeReader.DecodeMultiple(LuminanceSource luminanceSource)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                var method = new FakesDelegates.Func<LuminanceSource, Result[]>(((IMultipleBarcodeReader)this).DecodeMultiple);
                observer.Enter(typeof(IMultipleBarcodeReader), method, luminanceSource);
            }
            // Reads only DecodeMultipleLuminanceSource, so a test scripting the Bitmap overload
            // does not affect calls made with a luminance source.
            var func = this.DecodeMultipleLuminanceSource;
            if (func != null)
                return func(luminanceSource);
            else
                return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReader, Result[]>(this, "ZXing.IMultipleBarcodeReader.DecodeMultiple");
        }

        #endregion

        #region DecodeMultipleByteArrayInt32Int32RGBLuminanceSourceBitmapFormat

        /// <summary>Sets the stub of IMultipleBarcodeReader.DecodeMultiple(Byte[] rawRGB, Int32 width, Int32 height, RGBLuminanceSource+BitmapFormat format)</summary>
        public FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result[]> DecodeMultipleByteArrayInt32Int32RGBLuminanceSourceBitmapFormat;

        /// <summary>
        /// Raw pixel bytes plus dimensions and a BitmapFormat; the stub passes all four through
        /// unread, so any meaning given to width, height and format belongs to the scripted
        /// delegate.
        /// </summary>
        Result[] IMultipleBarcodeReader.DecodeMultiple(byte[] rawRGB, int width, int height, RGBLuminanceSource.BitmapFormat format)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                var method = new FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result[]>(((IMultipleBarcodeReader)this).DecodeMultiple);
                // The four arguments go to the observer as one object array in parameter order,
                // with width, height and format boxed into it.
                observer.Enter(typeof(IMultipleBarcodeReader), method, new object[] { rawRGB, width, height, format });
            }
            var func = this.DecodeMultipleByteArrayInt32Int32RGBLuminanceSourceBitmapFormat;
            // The four values reach the delegate unchanged, in the same order as the interface
            // method's parameters.
            if (func != null)
                return func(rawRGB, width, height, format);
            else
                return ((IStub)this).InstanceBehavior.Result<StubIMultipleBarcodeReader, Result[]>(this, "ZXing.IMultipleBarcodeReader.DecodeMultiple");
        }

        #endregion

    }
}
