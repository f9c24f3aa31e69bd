/*
 * Subclasses UPCEANWriter so a test can supply the DefaultMargin value through a delegate field,
 * fall back to the real getter, or leave the answer to a configurable stub behavior. Each
 * DefaultMargin read first reports itself to the instance observer when one exists. It then tries
 * the DefaultMarginGet delegate, then the base getter if CallBase is true, and finally
 * InstanceBehavior. Behavior and observer are stored per instance in private fields, and their
 * getters fall back to the framework's current default when nothing is assigned.
 */
using System;

namespace ZXing.OneD.Fakes
{
    /// <summary>Stub type of ZXing.OneD.UPCEANWriter</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof (global::ZXing.OneD.UPCEANWriter))]
    [global::System.Diagnostics.DebuggerDisplay("Stub of UPCEANWriter")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    public partial class StubUPCEANWriter : global::ZXing.OneD.UPCEANWriter, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.OneD.UPCEANWriter>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        /// <summary>Gets or sets a value indicating whether the <see cref="ZXing.OneD.Fakes.StubUPCEANWriter" /> should call base members.</summary>
        public bool CallBase { get; set; }
        /// <summary>Sets the stub of UPCEANWriter.get_DefaultMargin()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> DefaultMarginGet;
        /// <summary>Sets the stub of UPCEANWriter.Encode(String)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool[]> EncodeString;
        /// <summary>Sets the stub of UPCEANWriter.Encode(String, BarcodeFormat, Int32, Int32, IDictionary`2)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> EncodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject;
        /// <summary>
        /// Null until assigned. The InstanceBehavior getter substitutes the current default in that
        /// case, so reading the property does not depend on a value having been set.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;

        /// <summary>Gets or sets the instance behavior.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                // Returns the per-instance behavior if one is set, otherwise the framework's
                // current default.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(___instanceBehavior);
            }
            set
            {
                ___instanceBehavior = value;
            }
        }

        /// <summary>Gets or sets the instance observer.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                // Returns the per-instance observer if one is set, otherwise the current default
                // observer.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(___instanceObserver);
            }
            set
            {
                ___instanceObserver = value;
            }
        }

        /// <summary>Initializes a new instance</summary>
        public StubUPCEANWriter()
            : base()
        {
            // Runs only after the UPCEANWriter constructor has finished. Anything the base
            // constructor does through DefaultMargin therefore sees CallBase still false and no
            // delegate assigned.
            this.InitializeStub();
        }

        /// <summary>Sets the stub of UPCEANWriter.get_DefaultMargin()</summary>
        public override int DefaultMargin
        {
            get
            {
                // The observer is read through the IStubObservable interface, which means the
                // stub's default observer applies when none is set on this instance.
                global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)(this)).InstanceObserver;
                global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> func;
                if (observer != null)
                {
                    // The getter delegate is built only when an observer is present, so reads
                    // nobody observes skip this step.
                    global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> calledDelegate = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>), this, typeof(global::ZXing.OneD.UPCEANWriter), "DefaultMargin", true, typeof(int));
                    observer
                      .Enter(typeof(global::ZXing.OneD.UPCEANWriter), calledDelegate);
                }
                // Copying the field into a local means the null check and the call use the same
                // delegate, even if the field is reassigned in between.
                func = this.DefaultMarginGet;
                if ((object)func != null)
                {
                    return func();
                }
                else
                {
                    // CallBase starts false, so without a delegate the real margin is used only
                    // when a test opts in.
                    if (this.CallBase)
                    {
                        return base.DefaultMargin;
                    }
                    else
                    {
                        // The accessor's name is passed so the behavior can answer for this
                        // getter. With the default-value behavior, for example, the result is 0.
                        return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)(this)).InstanceBehavior.Result<StubUPCEANWriter, int>(this, "get_DefaultMargin");
                    }
                }
            }
        }

        /// <summary>Initializes the stub</summary>
        private void InitializeStub()
        {
        }
    }
}
