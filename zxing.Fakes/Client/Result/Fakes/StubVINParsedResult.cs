/*
 * Stands in for VINParsedResult in tests and is built from the same nine constructor values as the
 * real result. The DisplayResult getter and the Equals, GetHashCode and ToString overrides each
 * follow one order. They report the call to the instance observer if one is active, then run the
 * matching delegate if a test set it. Otherwise they run the inherited implementation when
 * CallBase is true, and failing that they ask the instance behavior. Because CallBase starts
 * false, an overridden member with no delegate is answered by the behavior and not by the real
 * result. Every other member runs the base class code unchanged.
 */
namespace ZXing.Client.Result.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System;
    using System.Diagnostics;
    
    
    /// <summary>
    /// Marks the stub as the replacement for VINParsedResult. The display attribute means the
    /// debugger shows this label without calling the stubbed ToString.
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(ZXing.Client.Result.VINParsedResult))]
    [DebuggerNonUserCodeAttribute()]
    [DebuggerDisplayAttribute("Stub of VINParsedResult")]
    public class StubVINParsedResult : ZXing.Client.Result.VINParsedResult, IStub<ZXing.Client.Result.VINParsedResult>, IStub, IStubObservable, IPartialStub
    {
        
        #region Static Delegates
        
        #endregion
        
        #region Delegates
        /// <summary>Sets the stub of VINParsedResult.DisplayResult { get; }</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> DisplayResultGet;
        
        /// <summary>Sets the stub of ParsedResult.Equals(Object obj)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object, bool> EqualsObject;
        /// <summary>Sets the stub of ParsedResult.GetHashCode()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> GetHashCode01;
        /// <summary>Sets the stub of ParsedResult.ToString()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString01;
        #endregion
        
        #region Fields
        /// <summary>
        /// Read by all four overridden members once their delegate turns out to be null. When true,
        /// they return the inherited result built from the constructor values.
        /// </summary>
        private bool ___callBase;
        
        /// <summary>
        /// Null until assigned, in which case InstanceBehavior returns the behavior current in
        /// StubBehaviors.
        /// </summary>
        private IStubBehavior ___instanceBehavior;
        
        /// <summary>
        /// Null until assigned, in which case InstanceObserver returns the observer current in
        /// StubObservers.
        /// </summary>
        private IStubObserver ___instanceObserver;
        #endregion
        
        #region Constructors
        /// <summary>Initializes a new instance</summary>
        public StubVINParsedResult(string vin, string worldManufacturerID, string vehicleDescriptorSection, string vehicleIdentifierSection, string countryCode, string vehicleAttributes, int modelYear, char plantCode, string sequentialNumber) : 
                base(vin, worldManufacturerID, vehicleDescriptorSection, vehicleIdentifierSection, countryCode, vehicleAttributes, modelYear, plantCode, sequentialNumber)
        {
            // Runs after the base constructor has stored the nine values. InitializeStub does
            // nothing, so no delegate or flag is set yet.
            this.InitializeStub();
        }
        #endregion
        
        #region Properties
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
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
        
        /// <summary>Sets the stub of VINParsedResult.DisplayResult { get; }</summary>
        public override string DisplayResult
        {
            get
            {
                // Fetched on every read of DisplayResult. A null observer skips reporting but does
                // not change the result.
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    // A property getter cannot be taken as a method group, so
                    // StubRuntime.BindProperty builds a delegate over the DisplayResult getter for
                    // the observer to record.
                    Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>)StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>), this, typeof(ZXing.Client.Result.VINParsedResult), "DisplayResult", true, typeof(string));
                    observer.Enter(typeof(ZXing.Client.Result.VINParsedResult), currentMethod);
                }
                // The delegate takes priority over CallBase. With DisplayResultGet set, the base
                // getter is never reached.
                var fake = this.DisplayResultGet;
                if ((fake != null))
                {
                    return fake();
                }
                else
                {
                    if (this.___callBase)
                    {
                        // Returns the display text the real VINParsedResult produces from the
                        // constructor values.
                        return base.DisplayResult;
                    }
                    else
                    {
                        // "get_DisplayResult" is the CLR name of the property's getter, which is
                        // how the behavior identifies this member.
                        return ((IStub)this).InstanceBehavior.Result<StubVINParsedResult, string>(this, "get_DisplayResult");
                    }
                }
            }
        }


        #endregion

        #region InstanceBehavior
        /// <summary>Gets or sets the instance behavior.</summary>
        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                // Lets a test swap the fallback for one stub without touching the shared current
                // behavior.
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        #endregion
        
        #region InstanceObserver
        /// <summary>Gets or sets the instance observer.</summary>
        public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                return StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                this.___instanceObserver = value;
            }
        }
        #endregion
        
        #region Methods
        /// <summary>
        /// Left empty, so construction adds no setup beyond the base constructor.
        /// </summary>
        private void InitializeStub()
        {
        }
        #endregion
        
        #region StubbedMethods
        /// <summary>Sets the stub of ParsedResult.Equals(Object obj)</summary>
        public override bool Equals(object obj)
        {
            // Equals reports to the observer before any delegate runs, so the call is recorded
            // even if the delegate throws.
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // Binds this override so the observer receives the stubbed Equals along with the
                // compared object.
                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object, bool> currentMethod = this.Equals;
                observer.Enter(typeof(ZXing.Client.Result.ParsedResult), currentMethod, obj);
            }
            // For example, with EqualsObject set to o => true, Equals(null) returns true whatever
            // CallBase holds.
            var fake = this.EqualsObject;
            if ((object)fake != null)
            {
                return fake(obj);
            }
            else
            {
                // Only when no delegate is set does CallBase decide between the inherited Equals
                // and the behavior.
                if (this.___callBase)
                {
                    return base.Equals(obj);
                }
                else
                {
                    return ((IStub)this).InstanceBehavior.Result<StubVINParsedResult, bool>(this, "Equals");
                }
            }
        }
        
        /// <summary>Sets the stub of ParsedResult.GetHashCode()</summary>
        public override int GetHashCode()
        {
            // Keep GetHashCode01 consistent with EqualsObject when the stub goes into a dictionary
            // or set, because hashed collections compare hash codes before calling Equals.
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> currentMethod = this.GetHashCode;
                observer.Enter(typeof(ZXing.Client.Result.ParsedResult), currentMethod);
            }
            // When GetHashCode01 is null and CallBase is false, the hash comes from the behavior,
            // so it may not match the inherited value.
            var fake = this.GetHashCode01;
            if ((object)fake != null)
            {
                return fake();
            }
            else
            {
                if (this.___callBase)
                {
                    return base.GetHashCode();
                }
                else
                {
                    // The behavior is asked for an int keyed by the name "GetHashCode".
                    return ((IStub)this).InstanceBehavior.Result<StubVINParsedResult, int>(this, "GetHashCode");
                }
            }
        }
        
        /// <summary>Sets the stub of ParsedResult.ToString()</summary>
        public override string ToString()
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> currentMethod = this.ToString;
                observer.Enter(typeof(ZXing.Client.Result.ParsedResult), currentMethod);
            }
            // For example, with ToString01 null and CallBase true, ToString returns
            // base.ToString(); set ToString01 to () => "x" and it returns "x".
            var fake = this.ToString01;
            if ((object)fake != null)
            {
                return fake();
            }
            else
            {
                if (this.___callBase)
                {
                    return base.ToString();
                }
                else
                {
                    // This path is reached only when ToString01 is null and CallBase is false.
                    return ((IStub)this).InstanceBehavior.Result<StubVINParsedResult, string>(this, "ToString");
                }
            }
        }
        #endregion
    }
}
