/*
 * Provides a configurable fake of IBarcodeRenderer<TOutput> for any output type. Each Render
 * overload first reports the call to an observer, if one is attached, and then runs the matching
 * public delegate field. When that field is null, the stub's instance behaviour supplies the
 * result. The two overloads use separate fields, so a test must set the one its code under test
 * actually calls.
 */
using System;

namespace ZXing.Rendering.Fakes
{
    /// <summary>
    /// Stub type of ZXing.Rendering.IBarcodeRenderer`1
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Rendering.IBarcodeRenderer<>))]
    [System.Diagnostics.DebuggerDisplayAttribute("Stub of IBarcodeRenderer`1")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class StubIBarcodeRenderer<TOutput> : Microsoft.QualityTools.Testing.Fakes.Stubs.StubBase<global::ZXing.Rendering.IBarcodeRenderer<TOutput>>, global::ZXing.Rendering.IBarcodeRenderer<TOutput>
    {
        
        /// <summary>
        /// Sets the stub of IBarcodeRenderer`1.Render(ZXing.Common.BitMatrix matrix, ZXing.BarcodeFormat format, String content)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, string, TOutput> RenderBitMatrixBarcodeFormatString;
        
        /// <summary>
        /// Sets the stub of IBarcodeRenderer`1.Render(ZXing.Common.BitMatrix matrix, ZXing.BarcodeFormat format, String content, ZXing.Common.EncodingOptions options)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, string, global::ZXing.Common.EncodingOptions, TOutput> RenderBitMatrixBarcodeFormatStringEncodingOptions;
        
        /// <summary>
        /// Initializes a new instance of the <see cref="StubIBarcodeRenderer&lt;TOutput&gt;"/> class.
        /// </summary>
        public StubIBarcodeRenderer()
        {
        }
        
        /// <summary>
        /// Sets the stub of IBarcodeRenderer`1.Render(ZXing.Common.BitMatrix matrix, ZXing.BarcodeFormat format, String content)
        /// </summary>
        TOutput global::ZXing.Rendering.IBarcodeRenderer<TOutput>.Render(global::ZXing.Common.BitMatrix matrix, global::ZXing.BarcodeFormat format, string content)
        {
            // The observer is fetched through the IStubObservable view of this stub, and may be
            // null when nothing is observing.
            Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            // Observation is skipped entirely without an observer, so an unobserved call costs
            // only the null check.
            if ((observer != null))
            {
                // This reference to the interface method itself lets the observer know which
                // overload was entered.
                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, string, TOutput> currentMethod = ((global::ZXing.Rendering.IBarcodeRenderer<TOutput>)(this)).Render;
                // The call is logged with the arguments before the hook runs, so the record exists
                // even if the hook throws.
                observer.Enter(typeof(global::ZXing.Rendering.IBarcodeRenderer<TOutput>), currentMethod, matrix, format, content);
            }
            // Reading the field into a local first means the null check and the invocation see the
            // same delegate, even if another thread reassigns the field in between.
            Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, string, TOutput> hook = this.RenderBitMatrixBarcodeFormatString;
            // A null hook means the test has not configured this overload.
            if ((hook != null))
            {
                // The hook's return value is passed straight back to the caller, with no checks.
                return hook(matrix, format, content);
            }
            else
            {
                // With no hook, InstanceBehavior decides the outcome, for example returning a
                // default TOutput or throwing. The member name passed is the same for both Render
                // overloads.
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<StubIBarcodeRenderer<TOutput>, TOutput>(this, "ZXing.Rendering.IBarcodeRenderer`1<!0>.Render");
            }
        }
        
        /// <summary>
        /// Sets the stub of IBarcodeRenderer`1.Render(ZXing.Common.BitMatrix matrix, ZXing.BarcodeFormat format, String content, ZXing.Common.EncodingOptions options)
        /// </summary>
        TOutput global::ZXing.Rendering.IBarcodeRenderer<TOutput>.Render(global::ZXing.Common.BitMatrix matrix, global::ZXing.BarcodeFormat format, string content, global::ZXing.Common.EncodingOptions options)
        {
            // This is the same observer lookup as in the three-argument overload.
            Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, string, global::ZXing.Common.EncodingOptions, TOutput> currentMethod = ((global::ZXing.Rendering.IBarcodeRenderer<TOutput>)(this)).Render;
                // The options argument is included, so an observer can tell this overload's calls
                // from the shorter one's.
                observer.Enter(typeof(global::ZXing.Rendering.IBarcodeRenderer<TOutput>), currentMethod, matrix, format, content, options);
            }
            // Only the four-argument field is consulted; setting
            // RenderBitMatrixBarcodeFormatString has no effect here.
            Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, string, global::ZXing.Common.EncodingOptions, TOutput> hook = this.RenderBitMatrixBarcodeFormatStringEncodingOptions;
            if ((hook != null))
            {
                return hook(matrix, format, content, options);
            }
            else
            {
                // This fallback is reached only when this overload's own field is null; it passes
                // the same member name as the other overload.
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<StubIBarcodeRenderer<TOutput>, TOutput>(this, "ZXing.Rendering.IBarcodeRenderer`1<!0>.Render");
            }
        }
    }
}
