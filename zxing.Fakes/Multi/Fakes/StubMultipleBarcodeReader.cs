/*
 * Provides a MultipleBarcodeReader whose decodeMultiple overloads are answered by delegates that a
 * test assigns to public fields. Each overload first reports the call to an attached instance
 * observer, then invokes its own delegate field if one is set, and otherwise asks the stub's
 * instance behavior for the Result[] to return. The two overloads share no state besides these
 * inherited hooks.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
namespace ZXing.Multi.Fakes
{
    /// <summary>Stub type of ZXing.Multi.MultipleBarcodeReader</summary>
    [DebuggerNonUserCode, DebuggerDisplay("Stub of MultipleBarcodeReader"), StubClass(typeof(MultipleBarcodeReader))]
    public class StubMultipleBarcodeReader : StubBase<MultipleBarcodeReader>, ZXing.Multi.MultipleBarcodeReader
    {
        /// <summary>Sets the stub of MultipleBarcodeReader.decodeMultiple(BinaryBitmap image)</summary>
        public FakesDelegates.Func<BinaryBitmap, Result[]> DecodeMultipleBinaryBitmap;
        /// <summary>Sets the stub of MultipleBarcodeReader.decodeMultiple(BinaryBitmap image, IDictionary&lt;DecodeHintType, Object&gt; hints)</summary>
        public FakesDelegates.Func<BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result[]> DecodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObject;
        /// <summary>Default constructor</summary>
        public StubMultipleBarcodeReader()
        {}
        /// <summary>
        /// Explicit interface implementation, so this method is reached only through a
        /// MultipleBarcodeReader reference, not through the stub's own type.
        /// </summary>
        Result[] MultipleBarcodeReader.decodeMultiple(BinaryBitmap image)
        {
            Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver instanceObserver = ((IStubObservable) this).InstanceObserver;
            if (instanceObserver != null)
            {
                // The delegate handed to the observer points back at this overload, which tells
                // the observer which member was entered; the observer sees the call even when a
                // delegate field then answers it.
                FakesDelegates.Func<BinaryBitmap, Result[]> @func = new FakesDelegates.Func<BinaryBitmap, Result[]>(((MultipleBarcodeReader) this).decodeMultiple);
                instanceObserver.Enter(typeof(MultipleBarcodeReader), (Delegate) @func, (object) image);
            }

            // Reading the field once into a local means the null check and the invocation use the
            // same delegate.
            FakesDelegates.Func<BinaryBitmap, Result[]> @func1 = this.DecodeMultipleBinaryBitmap;
            if (@func1 != null)
            {
                return @func1(image);
            }
            // With no delegate assigned, the instance behavior decides the result. Both overloads
            // pass the same member name here.
            return ((IStub) this).InstanceBehavior.Result<StubMultipleBarcodeReader, Result[]>((StubMultipleBarcodeReader) this, "ZXing.Multi.MultipleBarcodeReader.decodeMultiple");
        }
        /// <summary>
        /// Follows the same steps as the one-argument overload, forwarding hints unchanged to the
        /// observer and to the delegate.
        /// </summary>
        Result[] MultipleBarcodeReader.decodeMultiple(BinaryBitmap image, System.Collections.Generic.IDictionary<DecodeHintType, object> hints)
        {
            Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver instanceObserver = ((IStubObservable) this).InstanceObserver;
            if (instanceObserver != null)
            {
                FakesDelegates.Func<BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result[]> @func = new FakesDelegates.Func<BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result[]>(((MultipleBarcodeReader) this).decodeMultiple);
                instanceObserver.Enter(typeof(MultipleBarcodeReader), (Delegate) @func, (object) image, (object) hints);
            }

            FakesDelegates.Func<BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result[]> @func1 = this.DecodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObject;
            if (@func1 != null)
            {
                return @func1(image, hints);
            }
            return ((IStub) this).InstanceBehavior.Result<StubMultipleBarcodeReader, Result[]>((StubMultipleBarcodeReader) this, "ZXing.Multi.MultipleBarcodeReader.decodeMultiple");
        }
    }
}
