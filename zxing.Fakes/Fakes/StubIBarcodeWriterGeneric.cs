/*
 * Stands in for any IBarcodeWriterGeneric<TOutput> in tests. Each of its three interface methods
 * first reports the call to the instance observer, if one is attached, and then runs the matching
 * public delegate field when a test has set it. When that field is null, the result comes from the
 * stub's InstanceBehavior, which is given the stub and a fixed member name.
 */
using System;
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing;

namespace ZXing.Fakes
{
    /// <summary>Stub type of ZXing.IBarcodeWriterGeneric`1</summary>
    [StubClass(typeof(IBarcodeWriterGeneric<>))]
    [DebuggerDisplay("Stub of IBarcodeWriterGeneric`1")]
    [DebuggerNonUserCode]
    public class StubIBarcodeWriterGeneric<TOutput> : StubBase<IBarcodeWriterGeneric<TOutput>>, IBarcodeWriterGeneric<TOutput>
    {
        #region EncodeString

        /// <summary>Sets the stub of IBarcodeWriterGeneric`1.Encode(String contents)</summary>
        public FakesDelegates.Func<string, ZXing.Common.BitMatrix> EncodeString;

        /// <summary>
        /// Explicit implementation, so it runs only through an IBarcodeWriterGeneric&lt;TOutput&gt;
        /// reference; assigning EncodeString is how a test decides what it returns.
        /// </summary>
        ZXing.Common.BitMatrix IBarcodeWriterGeneric<TOutput>.Encode(string contents)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // The delegate is built from the interface method itself, so the observer records
                // which member was entered, with contents as its one argument.
                var method = new FakesDelegates.Func<string, ZXing.Common.BitMatrix>(((IBarcodeWriterGeneric<TOutput>)this).Encode);
                observer.Enter(typeof(IBarcodeWriterGeneric<TOutput>), method, contents);
            }
            // Reading the field into a local means the delegate that passed the null check is the
            // one invoked, even if the public field is reset in between.
            var func = this.EncodeString;
            if (func != null)
                return func(contents);
            else
                return ((IStub)this).InstanceBehavior.Result<StubIBarcodeWriterGeneric<TOutput>, ZXing.Common.BitMatrix>(this, "ZXing.IBarcodeWriterGeneric`1<!0>.Encode");
        }

        #endregion

        #region WriteBitMatrix

        /// <summary>Sets the stub of IBarcodeWriterGeneric`1.Write(BitMatrix matrix)</summary>
        public FakesDelegates.Func<ZXing.Common.BitMatrix, TOutput> WriteBitMatrix;

        TOutput IBarcodeWriterGeneric<TOutput>.Write(ZXing.Common.BitMatrix matrix)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                var method = new FakesDelegates.Func<ZXing.Common.BitMatrix, TOutput>(((IBarcodeWriterGeneric<TOutput>)this).Write);
                observer.Enter(typeof(IBarcodeWriterGeneric<TOutput>), method, matrix);
            }
            var func = this.WriteBitMatrix;
            if (func != null)
                return func(matrix);
            else
                return ((IStub)this).InstanceBehavior.Result<StubIBarcodeWriterGeneric<TOutput>, TOutput>(this, "ZXing.IBarcodeWriterGeneric`1<!0>.Write");
        }

        #endregion

        #region WriteString

        /// <summary>Sets the stub of IBarcodeWriterGeneric`1.Write(String contents)</summary>
        public FakesDelegates.Func<string, TOutput> WriteString;

        TOutput IBarcodeWriterGeneric<TOutput>.Write(string contents)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // The Func<string, TOutput> type picks the string overload of Write out of the
                // two, so the observer is given this method and not the BitMatrix one.
                var method = new FakesDelegates.Func<string, TOutput>(((IBarcodeWriterGeneric<TOutput>)this).Write);
                observer.Enter(typeof(IBarcodeWriterGeneric<TOutput>), method, contents);
            }
            var func = this.WriteString;
            // When WriteString is null, the fallback passes the same name string as the BitMatrix
            // overload, so that name alone does not tell the two Write overloads apart.
            if (func != null)
                return func(contents);
            else
                return ((IStub)this).InstanceBehavior.Result<StubIBarcodeWriterGeneric<TOutput>, TOutput>(this, "ZXing.IBarcodeWriterGeneric`1<!0>.Write");
        }

        #endregion

    }
}
