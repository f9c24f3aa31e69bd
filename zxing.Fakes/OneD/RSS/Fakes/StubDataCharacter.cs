/*
 * Subclasses DataCharacter so that tests can override its Equals, GetHashCode and ToString with
 * delegates while keeping the real constructor. Each of the three overrides follows the same
 * steps. First it notifies the instance observer, if there is one. Then it calls the matching
 * delegate field if that is set. Otherwise it falls back to the base implementation when CallBase
 * is true, and to the instance behavior's result when it is not. InstanceBehavior and
 * InstanceObserver fall back to the current defaults whenever their backing fields are unset.
 */
using System;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;

namespace ZXing.OneD.RSS.Fakes
{
    /// <summary>Stub type of ZXing.OneD.RSS.DataCharacter</summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Stub of DataCharacter")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.OneD.RSS.DataCharacter))]
    public class StubDataCharacter : global::ZXing.OneD.RSS.DataCharacter, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.OneD.RSS.DataCharacter>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable
    {
        /// <summary>
        /// Starts as false, so an override with no delegate goes to the stub behavior and not to
        /// DataCharacter's own method.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Null until assigned; InstanceBehavior then supplies the current default behavior
        /// instead.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Null until assigned; InstanceObserver then supplies the current default observer, which
        /// may itself be null.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        
        /// <summary>Sets the stub of bool Equals(Object o)</summary>
        public FakesDelegates.Func<object, bool> EqualsObject;

        /// <summary>Sets the stub of Int32 GetHashCode()</summary>
        public FakesDelegates.Func<int> GetHashCode01;

        /// <summary>Sets the stub of String ToString()</summary>
        public FakesDelegates.Func<string> ToString01;

        /// <summary>Initializes a new instance</summary>
        public StubDataCharacter(int value, int checksumPortion) 
            : base(value, checksumPortion)
        {
            // Runs after the base constructor has stored value and checksumPortion; the method
            // body is empty, so it adds no setup.
            this.InitializeStub();
        }

        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase
        {
            // Read by the three overrides only after their delegate field has been found to be
            // null.
            get
            {
                // Returns the backing field directly, with no fallback to a default.
                return this.___callBase;
            }
            set
            {
                // Takes effect on the next call to any of the three overrides.
                this.___callBase = value;
            }
        }
        /// <summary>
        /// Order of precedence: the EqualsObject delegate, then base.Equals if CallBase is set,
        /// then the stub behavior. For example, with EqualsObject null and CallBase true, Equals(o)
        /// returns base.Equals(o); if EqualsObject is set, it wins even when CallBase is true.
        /// </summary>
        public override bool Equals(object o)
        {
            // The observer is read once into a local, so the null check and the Enter call use the
            // same object.
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = this.InstanceObserver;
            // The observer is told about the call before any result is produced, whichever of the
            // three paths then runs.
            if (observer != null)
                observer.Enter(typeof(global::ZXing.OneD.RSS.DataCharacter), new FakesDelegates.Func<object, bool>(this.Equals), o);
            // Copying the delegate into a local means the null check and the invocation see the
            // same delegate even if the field is changed in between.
            FakesDelegates.Func<object, bool> func = this.EqualsObject;
            // A set delegate returns at once, and the base method is then never called.
            if (func != null)
                return func(o);
            else if (this.___callBase)
                return base.Equals(o);
            else
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubDataCharacter, bool>(this, "Equals");
        }
        /// <summary>
        /// Same three-step precedence as Equals, using GetHashCode01, then base.GetHashCode, then
        /// the stub behavior.
        /// </summary>
        public override int GetHashCode()
        {
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = this.InstanceObserver;
            // The observer receives the bound GetHashCode delegate and no arguments, because the
            // method has none.
            if (observer != null)
                observer.Enter(typeof(global::ZXing.OneD.RSS.DataCharacter), new FakesDelegates.Func<int>(this.GetHashCode));
            FakesDelegates.Func<int> func = this.GetHashCode01;
            // When GetHashCode01 is null and CallBase is false, the value comes from
            // InstanceBehavior.Result under the name GetHashCode.
            if (func != null)
                return func();
            else if (this.___callBase)
                return base.GetHashCode();
            else
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubDataCharacter, int>(this, "GetHashCode");
        }
        
        /// <summary>Initializes the stub</summary>
        private void InitializeStub()
        {
        }
        
        /// <summary>Gets or sets the stub behavior</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                // GetValueOrCurrent returns the field when it is set, and otherwise the current
                // default behavior, so a stub with nothing assigned still has a behavior to
                // consult.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                // Assigning null brings back the fallback to the current default on the next read.
                this.___instanceBehavior = value;
            }
        }
        
        /// <summary>Gets or sets the instance observer</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                // Returns the assigned observer, or otherwise the current default, which can be
                // null; the overrides check for that case.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                // Assigning null makes the stub fall back to the current default observer.
                this.___instanceObserver = value;
            }
        }
        /// <summary>
        /// Same precedence as Equals and GetHashCode, using ToString01, then base.ToString, then
        /// the stub behavior.
        /// </summary>
        public override string ToString()
        {
            global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver observer = this.InstanceObserver;
            // Enter gets the DataCharacter type and the bound ToString delegate, so observers
            // record the call under DataCharacter rather than under the stub type.
            if (observer != null)
                observer.Enter(typeof(global::ZXing.OneD.RSS.DataCharacter), new FakesDelegates.Func<string>(this.ToString));
            FakesDelegates.Func<string> func = this.ToString01;
            // A non-null ToString01 supplies the string; CallBase is only checked when it is null.
            if (func != null)
                return func();
            else if (this.___callBase)
                return base.ToString();
            else
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubDataCharacter, string>(this, "ToString");
        }
    }
}
