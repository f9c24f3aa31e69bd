/*
 * Provides a test double for BitmapRenderer whose Render override a test can steer per instance.
 * Each Render call is first reported to the instance observer, if there is one, with the method
 * and its four arguments. The call is then answered in a fixed order. A delegate assigned to
 * RenderBitMatrixBarcodeFormatStringEncodingOptions wins. Failing that, CallBase set to true runs
 * the real BitmapRenderer.Render. Otherwise the instance behavior produces the Bitmap result.
 */
using System;
using System.Drawing;
using ZXing.Common;

namespace ZXing.Rendering.Fakes
{
    /// <summary>
    /// Stub type of ZXing.Rendering.BitmapRenderer
    /// </summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Rendering.BitmapRenderer))]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Stub of BitmapRenderer")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class StubBitmapRenderer : global::ZXing.Rendering.BitmapRenderer, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.Rendering.BitmapRenderer>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        /// <summary>
        /// Sets the stub of BitmapRenderer.Render(BitMatrix matrix, BarcodeFormat format, String content, EncodingOptions options)
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Common.EncodingOptions, global::System.Drawing.Bitmap> RenderBitMatrixBarcodeFormatStringEncodingOptions;

        /// <summary>
        /// Read only in Render, and only when no Render delegate is assigned; false by default, so
        /// the behavior fallback applies unless a test opts in.
        /// </summary>
        private bool @___callBase;
        /// <summary>
        /// Holds whatever was assigned, possibly null; the InstanceBehavior getter does not return
        /// it directly but passes it through StubBehaviors.GetValueOrCurrent.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior @___instanceBehavior;
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver @___instanceObserver;

        /// <summary>
        /// Initializes a new instance of the <see cref="StubBitmapRenderer"/> class.
        /// </summary>
        public StubBitmapRenderer() : base()
        {
            // InitializeStub has an empty body, so construction amounts to running the base
            // constructor.
            @InitializeStub();
        }

        /// <summary>
        /// Gets or sets a value that indicates if the base method should be called instead of the fallback behavior
        /// </summary>
        public bool CallBase
        {
            get
            {
                return @___callBase;
            }

            set
            {
                @___callBase = value;
            }
        }

        private void InitializeStub()
        {
        }

        /// <summary>
        /// Gets or sets the instance behavior.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                // An unassigned or null field is resolved by GetValueOrCurrent, so setting null
                // hands the choice back to that call rather than disabling the fallback.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(@___instanceBehavior);

            }

            set
            {
                @___instanceBehavior = value;
            }
        }

        /// <summary>
        /// Gets or sets the instance observer.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                // Like InstanceBehavior, the stored observer is resolved through
                // GetValueOrCurrent, and Render checks the resolved value for null.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(@___instanceObserver);

            }

            set
            {
                @___instanceObserver = value;
            }
        }

        /// <summary>
        /// Sets the stub of BitmapRenderer.Render(BitMatrix matrix, BarcodeFormat format, String content, EncodingOptions options)
        /// </summary>
        public override System.Drawing.Bitmap Render(ZXing.Common.BitMatrix matrix, ZXing.BarcodeFormat format, string content, ZXing.Common.EncodingOptions options)
        {
            // Read through the IStubObservable interface, which resolves to the InstanceObserver
            // property and its GetValueOrCurrent lookup.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver @__testStubObserver = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if (@__testStubObserver != null)
            {
                    // Enter is called before any handling, so the observer records the call even
                    // when the hook, the base method or the behavior then throws.
                    @__testStubObserver.Enter(typeof(global::ZXing.Rendering.BitmapRenderer), new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, string, global::ZXing.Common.EncodingOptions, global::System.Drawing.Bitmap>(this.@Render), new object[] {
                        matrix,
                        format,
                        content,
                        options});
            }
            // Copied to a local so that the delegate tested for null is the same one invoked, even
            // if the field is reassigned in between.
            global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, string, global::ZXing.Common.EncodingOptions, global::System.Drawing.Bitmap> @__testFakesHook = this.@RenderBitMatrixBarcodeFormatStringEncodingOptions;
            if (@__testFakesHook != null)
            {
                return @__testFakesHook(matrix, format, content, options);
            }
            else
            {
                // Reached only when no delegate is assigned, so an assigned delegate overrides
                // CallBase.
                if (this.@___callBase)
                {
                    return base.Render(matrix, format, content, options);
                }
                else
                {
                    // The stub and the name "Render" are passed so the behavior can decide what
                    // Bitmap, or exception, this unconfigured call gets.
                    return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<global::ZXing.Rendering.Fakes.StubBitmapRenderer, global::System.Drawing.Bitmap>(this, "Render");
                }
            }
        }
    }
}
