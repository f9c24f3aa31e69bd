/*
 * Gives tests a BarcodeReader subclass that carries per-instance stub settings: a behavior, an
 * observer and a CallBase flag. It also holds public delegate fields for Decode and
 * DecodeMultiple. Each constructor passes its arguments unchanged to the matching BarcodeReader
 * constructor and then runs InitializeStub.
 */
namespace ZXing.Fakes
{
    using System;
    using System.Diagnostics;
    using System.Drawing;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Stub type of ZXing.BarcodeReader</summary>
    [StubClass(typeof(global::ZXing.BarcodeReader))]
    [DebuggerDisplay("Stub of BarcodeReader")]
    [DebuggerNonUserCode()]
    public class StubBarcodeReader : global::ZXing.BarcodeReader, IStub<global::ZXing.BarcodeReader>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>Gets or sets the stub behavior.</summary>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // GetValueOrCurrent returns the behavior set on this instance if there is one.
                // Otherwise it returns the current global stub behavior, so leaving the field null
                // means the default applies.
                return StubBehaviors.GetValueOrCurrent(___instanceBehavior);
            }
            set
            {
                ___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer.</summary>
        public IStubObserver InstanceObserver
        {
            get
            {
                // The same fallback applies here, but the result can still be null when no global
                // observer is set either.
                return StubObservers.GetValueOrCurrent(___instanceObserver);
            }
            set
            {
                ___instanceObserver = value;
            }
        }
        /// <summary>
        /// Backs CallBase and starts out false.
        /// </summary>
        private bool ___callBase;
        
        private IStubBehavior ___instanceBehavior;
        
        private IStubObserver ___instanceObserver;
        
        public StubBarcodeReader()
        {
            this.InitializeStub();
        }
        
        /// <summary>
        /// The reader is passed on together with two factories: one builds a LuminanceSource from a
        /// Bitmap, and the other builds a Binarizer from that source.
        /// </summary>
        public StubBarcodeReader(global::ZXing.Reader reader, global::System.Func<Bitmap, global::ZXing.LuminanceSource> createLuminanceSource, global::System.Func<global::ZXing.LuminanceSource, global::ZXing.Binarizer> createBinarizer) : 
                base(reader, createLuminanceSource, createBinarizer)
        {
            this.InitializeStub();
        }
        
        /// <summary>
        /// Adds a fourth factory, which builds a LuminanceSource from raw bytes, a width, a height
        /// and a BitmapFormat.
        /// </summary>
        public StubBarcodeReader(global::ZXing.Reader reader, global::System.Func<Bitmap, global::ZXing.LuminanceSource> createLuminanceSource, global::System.Func<global::ZXing.LuminanceSource, global::ZXing.Binarizer> createBinarizer, global::System.Func<byte[], int, int, global::ZXing.RGBLuminanceSource.BitmapFormat, global::ZXing.LuminanceSource> createRGBLuminanceSource) : 
                base(reader, createLuminanceSource, createBinarizer, createRGBLuminanceSource)
        {
            this.InitializeStub();
        }

        public bool CallBase
        {
            get
            {
                return this.___callBase;
            }
            set
            {
                this.___callBase = value;
            }
        }
        
        /// <summary>Sets the stub of Decode(LuminanceSource luminanceSource)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Result> DecodeLuminanceSource;
        
        /// <summary>Sets the stub of DecodeMultiple(LuminanceSource luminanceSource)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Result[]> DecodeMultipleLuminanceSource;
        
        /// <summary>
        /// Called last by every constructor. Its body is empty, so construction does only what the
        /// base constructor does.
        /// </summary>
        private void InitializeStub()
        {
        }
    }
}
