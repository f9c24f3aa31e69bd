/*
 * Test double for IBarcodeWriter. Each of its three methods notifies the instance observer if one
 * is present, then calls the test-assigned EncodeString, WriteBitMatrix or WriteString delegate,
 * and falls back to the instance behavior when that field is null. It has no properties, so no
 * values are attached lazily as in the reader stub.
 */
using System;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using System.Drawing;
using ZXing.Common;

namespace ZXing.Fakes
{
    /// <summary>Stub type of ZXing.IBarcodeWriter </summary>
    [System.Diagnostics.DebuggerDisplay("Stub of IBarcodeWriter")]
    [System.Diagnostics.DebuggerNonUserCode]
    [StubClass(typeof (IBarcodeWriter))]
    public class StubIBarcodeWriter : StubBase<IBarcodeWriter>, IBarcodeWriter
    {
        
        /// <summary>Sets the stub of IBarcodeWriter.Encode(String contents)</summary>
        public FakesDelegates.Func<string, BitMatrix> EncodeString;

        /// <summary>Sets the stub of IBarcodeWriter.Write(BitMatrix matrix)</summary>
        public FakesDelegates.Func<BitMatrix, Bitmap> WriteBitMatrix;

        /// <summary>Sets the stub of IBarcodeWriter.Write(String contents)</summary>
        public FakesDelegates.Func<string, Bitmap> WriteString;
        
        /// <summary>Initializes a new instance</summary>
        public StubIBarcodeWriter()
        {
        }
        
        /// <summary>Sets the stub of IBarcodeWriter.Encode(String contents)</summary>
        BitMatrix IBarcodeWriter.Encode(string contents)
        {
            // The cast to the interface is needed to bind Encode as a delegate for the observer,
            // because an explicit implementation cannot be reached through this alone.
            var instanceObserver = ((IStubObservable) this).InstanceObserver;
            if (instanceObserver != null)
                instanceObserver.Enter(typeof (IBarcodeWriter), (Delegate) (FakesDelegates.Func<string, BitMatrix>) ((IBarcodeWriter) this).Encode, (object) contents);
            var func = this.EncodeString;
            if (func != null)
                return func(contents);
            // With EncodeString null, the BitMatrix returned is whatever the behavior yields for
            // Encode.
            return ((IStub) this).InstanceBehavior.Result<StubIBarcodeWriter, BitMatrix>(this, "ZXing.IBarcodeWriter.Encode");
        }
            
        /// <summary>Sets the stub of IBarcodeWriter.Write(BitMatrix matrix)</summary>
        Bitmap IBarcodeWriter.Write(BitMatrix matrix)
        {
            // Both Write overloads report the same member string to the behavior, so its fallback
            // cannot tell the BitMatrix form from the string form.
            var instanceObserver = ((IStubObservable) this).InstanceObserver;
            if (instanceObserver != null)
                instanceObserver.Enter(typeof (IBarcodeWriter), (Delegate) (FakesDelegates.Func<BitMatrix, Bitmap>) ((IBarcodeWriter) this).Write, (object) matrix);
            var func = this.WriteBitMatrix;
            if (func != null)
                return func(matrix);
            return ((IStub) this).InstanceBehavior.Result<StubIBarcodeWriter, Bitmap>(this, "ZXing.IBarcodeWriter.Write");
        }
            
        /// <summary>Sets the stub of IBarcodeWriter.Write(String contents)</summary>
        Bitmap IBarcodeWriter.Write(string contents)
        {
            // Encode and this overload take the same string, but each reads its own delegate
            // field, so stubbing only EncodeString leaves Write(string) on the fallback path.
            var instanceObserver = ((IStubObservable) this).InstanceObserver;
            if (instanceObserver != null)
                instanceObserver.Enter(typeof (IBarcodeWriter), (Delegate) (FakesDelegates.Func<string, Bitmap>) ((IBarcodeWriter) this).Write, (object) contents);
            var func = this.WriteString;
            if (func != null)
                return func(contents);
            return ((IStub) this).InstanceBehavior.Result<StubIBarcodeWriter, Bitmap>(this, "ZXing.IBarcodeWriter.Write");
        }
    }
}
