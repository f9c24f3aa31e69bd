/*
 * Subclasses FinderPatternFinder so a test can replace its two overridable getters, Image and
 * PossibleCenters, with delegates. Both constructors pass their arguments straight to the matching
 * FinderPatternFinder constructor, one with a ResultPointCallback and one without. Each getter
 * first notifies the instance observer. It then returns the delegate's value if its field is set,
 * otherwise the base getter's value when CallBase is true, and otherwise a value from
 * InstanceBehavior.
 */
namespace ZXing.QrCode.Internal.Fakes
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using ZXing.Common;

    /// <summary>Stub type of ZXing.QrCode.Internal.FinderPatternFinder</summary>
    [Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(FinderPatternFinder))]
    [DebuggerDisplay("Stub of FinderPatternFinder")]
    [DebuggerNonUserCode]
    public class StubFinderPatternFinder : FinderPatternFinder, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<FinderPatternFinder>, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        #region Constructors

        /// <summary>A constructor that delegates to base to only create a shell, without executing any other logic.</summary>
        public StubFinderPatternFinder(ZXing.Common.BitMatrix image)
            : base(image)
        {
            // Only the image is passed on, so the base constructor without a callback is used.
            this.InitializeStub();
        }
        /// <summary>A constructor that delegates to base to only create a shell, without executing any other logic.</summary>
        public StubFinderPatternFinder(ZXing.Common.BitMatrix image, ZXing.ResultPointCallback resultPointCallback)
            : base(image, resultPointCallback)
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
            // Defaults to false, which leaves getters without a delegate to InstanceBehavior.
            get { return this.___callBase; }
            set { this.___callBase = value; }
        }

        /// <summary>Sets the stub of FinderPatternFinder.get_Image()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix> ImageGet;

        /// <summary>Sets the stub of FinderPatternFinder.get_PossibleCenters()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.List<FinderPattern>> PossibleCentersGet;
        #endregion

        #region Stub implementation

        /// <summary>Stub implementation of FinderPatternFinder.get_Image()</summary>
        protected override ZXing.Common.BitMatrix Image
        {
            get
            {
                // Null when neither this stub nor the library has an observer, and then nothing is
                // recorded.
                var callObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;

                if (callObserver != null)
                {
                    // BindProperty builds a delegate for the Image getter, which a method group
                    // cannot name, so the observer knows which member ran.
                    Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix>), this, typeof(FinderPatternFinder), "Image", true, typeof(ZXing.Common.BitMatrix));
                    callObserver.Enter(typeof(FinderPatternFinder), currentMethod);
                }

                // The local copy keeps the delegate that is checked and the delegate that is
                // called the same.
                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix> handler = this.ImageGet;

                if (handler != null) return handler();

                // Returns the real FinderPatternFinder image, reached only when no delegate is set
                // and CallBase is true.
                if (this.___callBase) return base.Image;

                // Falls back to the behavior, keyed by the getter name get_Image.
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubFinderPatternFinder, ZXing.Common.BitMatrix>(this, "get_Image");
            }
        }

        /// <summary>Stub implementation of FinderPatternFinder.get_PossibleCenters()</summary>
        protected override global::System.Collections.Generic.List<FinderPattern> PossibleCenters
        {
            get
            {
                var callObserver = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;

                if (callObserver != null)
                {
                    // Uses the same BindProperty step for the PossibleCenters getter.
                    Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.List<FinderPattern>> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.List<FinderPattern>>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.List<FinderPattern>>), this, typeof(FinderPatternFinder), "PossibleCenters", true, typeof(global::System.Collections.Generic.List<FinderPattern>));
                    callObserver.Enter(typeof(FinderPatternFinder), currentMethod);
                }

                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.List<FinderPattern>> handler = this.PossibleCentersGet;

                // A set delegate wins over CallBase, so the base list is not read.
                if (handler != null) return handler();

                if (this.___callBase) return base.PossibleCenters;

                // With no delegate set and CallBase false, InstanceBehavior supplies the list,
                // named by get_PossibleCenters.
                return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubFinderPatternFinder, global::System.Collections.Generic.List<FinderPattern>>(this, "get_PossibleCenters");
            }
        }

        #region Behavior implementation

        /// <summary>
        /// Stays null until InstanceBehavior is assigned, and the getter below then substitutes the
        /// current default.
        /// </summary>
        private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;

        private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;

        private bool ___callBase;

        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            // GetValueOrCurrent returns the field if it is set, otherwise the library's current
            // behavior, so assigning null restores that default.
            get { return Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior); }
            set { this.___instanceBehavior = value; }
        }

        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            // Applies the same fallback to the observer, which is read at the start of each
            // getter.
            get { return Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver); }
            set { this.___instanceObserver = value; }
        }

        #endregion
        #endregion
    }
}
