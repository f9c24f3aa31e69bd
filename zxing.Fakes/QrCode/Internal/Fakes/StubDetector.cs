/*
 * Subclasses the QR code Detector so tests can replace its overridable members one at a time,
 * using the public delegate fields to hold the replacement code. Each of the six overrides follows
 * the same order. It tells the instance observer about the call, runs the matching delegate if one
 * is set, otherwise runs the Detector implementation when CallBase is true, and otherwise asks
 * InstanceBehavior for a result. The constructor passes the image straight to the Detector
 * constructor. The private fields behind CallBase, InstanceBehavior and InstanceObserver are the
 * only state, and all overrides share them.
 */
namespace ZXing.QrCode.Internal.Fakes
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using ZXing;
    using ZXing.Common;

    /// <summary>Stub type of ZXing.QrCode.Internal.Detector</summary>
    [Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(Detector))]
    [DebuggerDisplay("Stub of Detector")]
    [DebuggerNonUserCode]
    public class StubDetector : Detector, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<Detector>, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        #region Constructors

        /// <summary>A constructor that delegates to base to only create a shell, without executing any other logic.</summary>
        public StubDetector(BitMatrix image)
            : base(image)
        {
            this.InitializeStub();
        }

        #endregion

        #region Methods

        private void InitializeStub()
        {
        }

        #endregion

        #region Subscribed events

        #endregion

        #region Properties

        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase
        {
            // False by default, so a member whose delegate is unset goes to InstanceBehavior
            // rather than to the Detector code.
            get { return this.___callBase; }
            set { this.___callBase = value; }
        }

        /// <summary>Sets the stub of Detector.calculateModuleSize(ResultPoint topLeft, ResultPoint topRight, ResultPoint bottomLeft)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.ResultPoint, ZXing.ResultPoint, ZXing.ResultPoint, float> CalculateModuleSizeResultPointResultPointResultPoint;

        /// <summary>Sets the stub of Detector.detect()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<DetectorResult> Detect;

        /// <summary>Sets the stub of Detector.detect(IDictionary`2&lt;DecodeHintType,Object&gt; hints)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.IDictionary<DecodeHintType, object>, ZXing.Common.DetectorResult> DetectIDictionaryOfDecodeHintTypeObject;

        /// <summary>Sets the stub of Detector.get_Image()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix> ImageGet;

        /// <summary>Sets the stub of Detector.get_ResultPointCallback()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.ResultPointCallback> ResultPointCallbackGet;

        /// <summary>Sets the stub of Detector.processFinderPatternInfo(FinderPatternInfo info)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<FinderPatternInfo, ZXing.Common.DetectorResult> ProcessFinderPatternInfoFinderPatternInfo;
        #endregion

        #region Stub implementation

        /// <summary>Stub implementation of Detector.calculateModuleSize(ResultPoint topLeft, ResultPoint topRight, ResultPoint bottomLeft)</summary>
        protected override float calculateModuleSize(ZXing.ResultPoint topLeft, ZXing.ResultPoint topRight, ZXing.ResultPoint bottomLeft)
        {
            // Read through the interface property, which returns the observer set on this stub or,
            // when none is set, the library's current one. A null result means the call is not
            // recorded.
            var callObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;

            if (callObserver != null)
            {
                // The method group is turned into a delegate so the observer learns which method
                // was entered, along with the three points.
                global::System.Func<ZXing.ResultPoint, ZXing.ResultPoint, ZXing.ResultPoint, float> currentMethod = this.calculateModuleSize;
                callObserver.Enter(typeof(Detector), currentMethod, topLeft, topRight, bottomLeft);
            }

            // Copying the field into a local means the null check and the call use the same
            // delegate, even if the field is reassigned in between.
            Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.ResultPoint, ZXing.ResultPoint, ZXing.ResultPoint, float> handler = this.CalculateModuleSizeResultPointResultPointResultPoint;

            // A set delegate takes precedence over CallBase, so when both are set the Detector
            // code does not run.
            if (handler != null) return handler(topLeft, topRight, bottomLeft);

            // Reached only with no delegate set; runs the real Detector calculation on the same
            // three points.
            if (this.___callBase) return base.calculateModuleSize(topLeft, topRight, bottomLeft);

            // Last resort: the behavior from InstanceBehavior supplies the float, and the string
            // names the member for it.
            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubDetector, float>(this, "calculateModuleSize");
        }

        /// <summary>Stub implementation of Detector.detect()</summary>
        public override DetectorResult detect()
        {
            var callObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;

            if (callObserver != null)
            {
                // Typing the local as a parameterless Func selects the detect overload without
                // hints from the two methods of that name.
                global::System.Func<DetectorResult> currentMethod = this.detect;
                callObserver.Enter(typeof(Detector), currentMethod);
            }

            Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<DetectorResult> handler = this.Detect;

            if (handler != null) return handler();

            if (this.___callBase) return base.detect();

            // With no delegate set and CallBase false, InstanceBehavior decides the result.
            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubDetector, DetectorResult>(this, "detect");
        }

        /// <summary>Stub implementation of Detector.detect(IDictionary`2&lt;DecodeHintType,Object&gt; hints)</summary>
        public override ZXing.Common.DetectorResult detect(global::System.Collections.Generic.IDictionary<DecodeHintType, object> hints)
        {
            var callObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;

            if (callObserver != null)
            {
                // The one-argument Func type picks the detect overload that takes hints, and the
                // hints are passed on to the observer.
                global::System.Func<global::System.Collections.Generic.IDictionary<DecodeHintType, object>, ZXing.Common.DetectorResult> currentMethod = this.detect;
                callObserver.Enter(typeof(Detector), currentMethod, hints);
            }

            Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.IDictionary<DecodeHintType, object>, ZXing.Common.DetectorResult> handler = this.DetectIDictionaryOfDecodeHintTypeObject;

            if (handler != null) return handler(hints);

            // The hints go unchanged to the Detector implementation.
            if (this.___callBase) return base.detect(hints);

            // Passes the same name, detect, as the parameterless overload, so the behavior cannot
            // tell the two apart by this string.
            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubDetector, ZXing.Common.DetectorResult>(this, "detect");
        }

        /// <summary>Stub implementation of Detector.get_Image()</summary>
        protected override ZXing.Common.BitMatrix Image
        {
            get
            {
                var callObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;

                if (callObserver != null)
                {
                    // A property getter cannot be named by a method group, so
                    // StubRuntime.BindProperty builds a Func for the Image getter to hand to the
                    // observer.
                    Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix>), this, typeof(Detector), "Image", true, typeof(ZXing.Common.BitMatrix));
                    callObserver.Enter(typeof(Detector), currentMethod);
                }

                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix> handler = this.ImageGet;

                if (handler != null) return handler();

                if (this.___callBase) return base.Image;

                // The member is named get_Image here, the runtime name of the property getter.
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubDetector, ZXing.Common.BitMatrix>(this, "get_Image");
            }
        }

        /// <summary>Stub implementation of Detector.get_ResultPointCallback()</summary>
        protected override ZXing.ResultPointCallback ResultPointCallback
        {
            get
            {
                var callObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;

                if (callObserver != null)
                {
                    // Uses the same BindProperty step as Image, this time for the
                    // ResultPointCallback getter.
                    Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.ResultPointCallback> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.ResultPointCallback>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.ResultPointCallback>), this, typeof(Detector), "ResultPointCallback", true, typeof(ZXing.ResultPointCallback));
                    callObserver.Enter(typeof(Detector), currentMethod);
                }

                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.ResultPointCallback> handler = this.ResultPointCallbackGet;

                if (handler != null) return handler();

                if (this.___callBase) return base.ResultPointCallback;

                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubDetector, ZXing.ResultPointCallback>(this, "get_ResultPointCallback");
            }
        }

        /// <summary>Stub implementation of Detector.processFinderPatternInfo(FinderPatternInfo info)</summary>
        protected override DetectorResult processFinderPatternInfo(FinderPatternInfo info)
        {
            var callObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;

            if (callObserver != null)
            {
                // Turned into a delegate so the observer learns both the method and the
                // FinderPatternInfo it received.
                global::System.Func<FinderPatternInfo, ZXing.Common.DetectorResult> currentMethod = this.processFinderPatternInfo;
                callObserver.Enter(typeof(Detector), currentMethod, info);
            }

            Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<FinderPatternInfo, ZXing.Common.DetectorResult> handler = this.ProcessFinderPatternInfoFinderPatternInfo;

            if (handler != null) return handler(info);

            // Runs the Detector's own processing of info when no delegate is set and CallBase is
            // true.
            if (this.___callBase) return base.processFinderPatternInfo(info);

            return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubDetector, ZXing.Common.DetectorResult>(this, "processFinderPatternInfo");
        }

        #region Behavior implementation

        /// <summary>
        /// Stays null until InstanceBehavior is assigned, and the getter then falls back to the
        /// current default.
        /// </summary>
        private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;

        private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;

        /// <summary>
        /// Backs CallBase and is read directly by every override, bypassing the property.
        /// </summary>
        private bool ___callBase;

        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            // GetValueOrCurrent substitutes the library's current behavior when the field is null,
            // so assigning null restores the default.
            get { return Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior); }
            set { this.___instanceBehavior = value; }
        }

        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            // Applies the same fallback to the observer; a null result here makes the overrides
            // skip the Enter call.
            get { return Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver); }
            set { this.___instanceObserver = value; }
        }

        #endregion
        #endregion
    }
}
