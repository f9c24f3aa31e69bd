/*
 * Gives tests a BarcodeReaderGeneric<T> subclass that overrides Decode and DecodeMultiple. Each
 * call is first reported to the observer, if one exists. It is then answered by the first of these
 * that applies: an assigned delegate field, the real base method when CallBase is true, or the
 * stub behavior. Both the behavior and the observer fall back to the current global ones when they
 * are not set on the instance. Constructors forward to the base constructors and then run
 * InitializeStub.
 */
namespace ZXing.Fakes
{
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Stub type of ZXing.BarcodeReaderGeneric`1[[T]]</summary>
    [StubClass(typeof(global::ZXing.BarcodeReaderGeneric<>))]
    [DebuggerDisplay("Stub of BarcodeReaderGeneric`1")]
    [DebuggerNonUserCode()]
    public class StubBarcodeReaderGeneric<T> : global::ZXing.BarcodeReaderGeneric<T>, IStub<global::ZXing.BarcodeReaderGeneric<T>>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>Gets or sets the stub behavior.</summary>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // A null field means the current global stub behavior is returned instead.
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
                // This can return null, and Decode and DecodeMultiple then skip the notification
                // step.
                return StubObservers.GetValueOrCurrent(___instanceObserver);
            }
            set
            {
                ___instanceObserver = value;
            }
        }
        /// <summary>
        /// Read by Decode and DecodeMultiple only when their delegate field is null. It defaults to
        /// false.
        /// </summary>
        private bool ___callBase;
        
        private IStubBehavior ___instanceBehavior;
        
        private IStubObserver ___instanceObserver;

        public StubBarcodeReaderGeneric()
        {
            this.InitializeStub();
        }
        
        /// <summary>
        /// Here the luminance factory takes the generic input type T instead of a Bitmap. The
        /// arguments reach the base constructor unchanged.
        /// </summary>
        public StubBarcodeReaderGeneric(global::ZXing.Reader reader, global::System.Func<T, global::ZXing.LuminanceSource> createLuminanceSource, global::System.Func<global::ZXing.LuminanceSource, global::ZXing.Binarizer> createBinarizer) : 
                base(reader, createLuminanceSource, createBinarizer)
        {
            this.InitializeStub();
        }

        public StubBarcodeReaderGeneric(global::ZXing.Reader reader, global::System.Func<T, global::ZXing.LuminanceSource> createLuminanceSource, global::System.Func<global::ZXing.LuminanceSource, global::ZXing.Binarizer> createBinarizer, global::System.Func<byte[], int, int, global::ZXing.RGBLuminanceSource.BitmapFormat, global::ZXing.LuminanceSource> createRGBLuminanceSource) : 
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
        
        /// <summary>Sets the stub of Decode(LuminanceSource luminanceSource)</summary>
        public override global::ZXing.Result Decode(global::ZXing.LuminanceSource luminanceSource)
        {
            // The observer is read once into a local, so the null check and the Enter call use the
            // same object.
            IStubObserver observer = this.InstanceObserver;
            if ((observer != null))
            {
                // The observer gets a delegate to this Decode method itself, not to the
                // DecodeLuminanceSource field, together with the argument. This records which
                // member was entered.
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Result> @__shim2 = this.Decode;
                observer.Enter(typeof(global::ZXing.BarcodeReaderGeneric<T>), @__shim2, luminanceSource);
            }
            // The field is copied to a local before the null test, so reassigning the field
            // between the test and the call cannot cause a null invocation.
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Result> @__shim = this.DecodeLuminanceSource;
            if ((@__shim != null))
            {
                // An assigned delegate takes priority, even when CallBase is true.
                return @__shim(luminanceSource);
            }
            else
            {
                if (this.___callBase)
                {
                    // Runs BarcodeReaderGeneric<T>'s own decoding on the same luminance source.
                    return base.Decode(luminanceSource);
                }
                else
                {
                    // This branch is reached when DecodeLuminanceSource is null and CallBase is
                    // false. The behavior then decides the outcome, for example a default-value
                    // result of null or an exception from a not-implemented behavior.
                    return this.InstanceBehavior.Result<StubBarcodeReaderGeneric<T>, global::ZXing.Result>(this, "Decode");
                }
            }
        }
        
        /// <summary>Sets the stub of DecodeMultiple(LuminanceSource luminanceSource)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Result[]> DecodeMultipleLuminanceSource;

        /// <summary>Sets the stub of DecodeMultiple(LuminanceSource luminanceSource)</summary>
        public override global::ZXing.Result[] DecodeMultiple(global::ZXing.LuminanceSource luminanceSource)
        {
            IStubObserver observer = this.InstanceObserver;
            if ((observer != null))
            {
                // As in Decode, the observer receives a delegate to the DecodeMultiple method
                // itself rather than to the field.
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Result[]> @__shim2 = this.DecodeMultiple;
                observer.Enter(typeof(global::ZXing.BarcodeReaderGeneric<T>), @__shim2, luminanceSource);
            }
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource, global::ZXing.Result[]> @__shim = this.DecodeMultipleLuminanceSource;
            if ((@__shim != null))
            {
                // The assigned delegate's result array is returned as it is.
                return @__shim(luminanceSource);
            }
            else
            {
                if (this.___callBase)
                {
                    return base.DecodeMultiple(luminanceSource);
                }
                else
                {
                    // The behavior is asked for a Result[] under the name "DecodeMultiple", so a
                    // default-value behavior gives null rather than an empty array.
                    return this.InstanceBehavior.Result<StubBarcodeReaderGeneric<T>, global::ZXing.Result[]>(this, "DecodeMultiple");
                }
            }
        }
        
        /// <summary>
        /// Called last by every constructor. Its body is empty.
        /// </summary>
        private void InitializeStub()
        {
        }
    }
}
