/*
 * Provides test doubles for the ZXing reader exception, the result point and the Writer interface,
 * so a test can replace any overridden member by assigning a public delegate field. Every
 * overridden member handles a call in the same order. First it reports the call to the instance
 * observer, if one resolves. Then it runs the matching delegate field if that field is non-null.
 * In the two partial stubs only, it next defers to the real base member when CallBase is true, and
 * otherwise it asks the instance behavior for a result. StubReaderException can also give HelpLink
 * and Source a stored value on first access when the behavior supplies one. StubWriter implements
 * Writer explicitly and has no base-call step, so an encode call without a delegate always goes to
 * the behavior.
 */
namespace ZXing.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Runtime.Serialization;
    using ZXing;
    using ZXing.Common;
    
    /// <summary>Stub type of ZXing.ReaderException</summary>
    [DebuggerDisplay("Stub of ReaderException")]
    [DebuggerNonUserCode]
    [StubClass(typeof(ReaderException))]
    public class StubReaderException : ReaderException, IStub<ReaderException>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public Boolean CallBase
        {
            get
            {
                // Every overridden member reads this flag only after checking its own delegate
                // field, so an assigned delegate wins even when CallBase is true.
                return this.___callBase;
            }
            set
            {
                this.___callBase = value;
            }
        }
        /// <summary>
        /// Defaults to false, so an instance with no delegates assigned sends each unhandled call
        /// to the behavior rather than to ReaderException or Exception.
        /// </summary>
        bool ___callBase;
        /// <summary>Sets the stub of Exception.GetBaseException()</summary>
        public FakesDelegates.Func<Exception> GetBaseException01;
        /// <summary>Sets the stub of Exception.GetObjectData(SerializationInfo info, StreamingContext context)</summary>
        public FakesDelegates.Action<SerializationInfo, StreamingContext> GetObjectDataSerializationInfoStreamingContext;
        /// <summary>Sets the stub of Exception.get_Data()</summary>
        public FakesDelegates.Func<IDictionary> DataGet;
        /// <summary>Sets the stub of Exception.get_HelpLink()</summary>
        public FakesDelegates.Func<String> HelpLinkGet;
        /// <summary>Sets the stub of Exception.set_HelpLink(String value)</summary>
        public FakesDelegates.Action<String> HelpLinkSetString;
        /// <summary>Sets the stub of Exception.get_Message()</summary>
        public FakesDelegates.Func<String> MessageGet;
        /// <summary>Sets the stub of Exception.get_Source()</summary>
        public FakesDelegates.Func<String> SourceGet;
        /// <summary>Sets the stub of Exception.set_Source(String value)</summary>
        public FakesDelegates.Action<String> SourceSetString;
        /// <summary>Sets the stub of Exception.get_StackTrace()</summary>
        public FakesDelegates.Func<String> StackTraceGet;
        /// <summary>Sets the stub of Object.ToString()</summary>
        public FakesDelegates.Func<String> ToString01;
        
        
        /// <summary>Initializes a new instance</summary>
        public StubReaderException()
            : base()
        {
            // InitializeStub has an empty body, so construction does nothing beyond the base
            // constructor: no delegate, observer or behavior is set here.
            this.InitializeStub();
        }
        /// <summary>
        /// Gives HelpLink a stored value on first use. It acts only when neither HelpLinkGet nor
        /// HelpLinkSetString is assigned, CallBase is false, and the behavior's TryGetValue yields
        /// a string. In that case it wraps the string in a StubValueHolder and installs the
        /// holder's getter and setter. After that both delegates are non-null, so later calls skip
        /// the check and each read returns what the last write stored. If any condition fails,
        /// nothing changes and the property keeps its normal order.
        /// </summary>
        public void AttachBackingFieldToHelpLink()
        {
            IStubBehavior behavior = ((IStub)this).InstanceBehavior;
            String value;
            // The && chain short-circuits, so TryGetValue is consulted only when both delegates
            // are unset and CallBase is false. Assigning just one of the two delegates also blocks
            // attachment and leaves the other one null.
            if (((this.HelpLinkGet == null) 
                        && ((this.HelpLinkSetString == null) 
                            && (!this.___callBase && behavior.TryGetValue<String>(this, out value)))))
            {
                // Getter and setter share this one holder, so a value written through
                // HelpLinkSetString is what the next HelpLinkGet call returns.
                StubValueHolder<String> valueHolder = new StubValueHolder<String>(value);
                this.HelpLinkGet = valueHolder.GetGetter();
                this.HelpLinkSetString = valueHolder.GetSetter();
            }
        }
        /// <summary>
        /// Applies the same attachment rule as for HelpLink, but to SourceGet and SourceSetString.
        /// Both Source accessors call it before anything else.
        /// </summary>
        public void AttachBackingFieldToSource()
        {
            IStubBehavior behavior = ((IStub)this).InstanceBehavior;
            String value;
            if (((this.SourceGet == null) 
                        && ((this.SourceSetString == null) 
                            && (!this.___callBase && behavior.TryGetValue<String>(this, out value)))))
            {
                StubValueHolder<String> valueHolder = new StubValueHolder<String>(value);
                this.SourceGet = valueHolder.GetGetter();
                this.SourceSetString = valueHolder.GetSetter();
            }
        }
        /// <summary>Sets the stub of Exception.get_Data()</summary>
        ///<returns>IDictionary containing user-defined information about the exception must be assigned.</returns>
        public override IDictionary Data
        {
            get
            {
                // InstanceObserver, reached through IStubObservable, resolves the stored observer
                // via StubObservers. When that yields null, the call is not reported and the
                // dispatch goes straight to the delegate check.
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    // BindProperty builds a delegate for the Data getter of this instance; the
                    // true flag selects the getter. The observer receives it with Exception as the
                    // declaring type and no arguments, since a getter takes none.
                    FakesDelegates.Func<IDictionary> handler = ((FakesDelegates.Func<IDictionary>)(StubRuntime.BindProperty(typeof(FakesDelegates.Func<IDictionary>), this, typeof(Exception), "Data", true, typeof(IDictionary))));
                    observer.Enter(typeof(Exception), handler);
                }
                // The delegate field is copied to a local before the null test, so a concurrent
                // reset of DataGet cannot null it between the test and the call.
                FakesDelegates.Func<IDictionary> func = this.DataGet;
                if ((func != null))
                {
                    return func();
                }
                // With CallBase true, the real Exception.Data is returned. Data has no setter here
                // and no backing-field attachment, unlike HelpLink and Source.
                if (this.___callBase)
                {
                    return base.Data;
                }
                else
                {
                    // The accessor name "get_Data" is handed to the behavior resolved through
                    // InstanceBehavior, and that behavior alone decides what comes back.
                    return ((IStub)this).InstanceBehavior.Result<StubReaderException, IDictionary>(this, "get_Data");
                }
            }
        }
        /// <summary>Sets the stub of Exception.GetBaseException()</summary>
        ///<returns>The first exception thrown in a chain of exceptions.</returns>
        public override Exception GetBaseException()
        {
            // Same order as Data: observer, then GetBaseException01, then base when CallBase, then
            // the behavior.
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                // The handler is a delegate to this override itself, so invoking it runs this same
                // override again, observer notification included.
                FakesDelegates.Func<Exception> handler = new FakesDelegates.Func<Exception>(this.GetBaseException);
                observer.Enter(typeof(Exception), handler);
            }
            FakesDelegates.Func<Exception> func = this.GetBaseException01;
            if ((func != null))
            {
                return func();
            }
            if (this.___callBase)
            {
                return base.GetBaseException();
            }
            else
            {
                return ((IStub)this).InstanceBehavior.Result<StubReaderException, Exception>(this, "GetBaseException");
            }
        }
        /// <summary>Sets the stub of Exception.GetObjectData(SerializationInfo info, StreamingContext context)</summary>
        ///<param name="info">The SerializationInfo to be populated with data.</param>
        ///<param name="context">The destination for this serialization.</param>
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                // The observer receives info and context as the call's arguments, the same values
                // later passed to the delegate or the base method.
                FakesDelegates.Action<SerializationInfo, StreamingContext> handler = new FakesDelegates.Action<SerializationInfo, StreamingContext>(this.GetObjectData);
                observer.Enter(typeof(Exception), handler, info, context);
            }
            FakesDelegates.Action<SerializationInfo, StreamingContext> action = this.GetObjectDataSerializationInfoStreamingContext;
            if ((action != null))
            {
                action(info, context);
                // Returning here stops base.GetObjectData from also running, so an assigned
                // delegate fully replaces the call.
                return;
            }
            // If no delegate is assigned and CallBase is false, only the behavior's VoidResult
            // runs. Nothing in this method writes to info in that case.
            if (this.___callBase)
            {
                base.GetObjectData(info, context);
                return;
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubReaderException>(this, "GetObjectData");
            }
        }
        /// <summary>Sets the stub of Exception.get_HelpLink()</summary>
        ///<returns>A URN or URL to the help file. The default is null ( Nothing in Visual Basic).</returns>
        public override String HelpLink
        {
            get
            {
                // Attachment runs before the observer is notified. On the first read, a value
                // supplied by the behavior is therefore already installed in HelpLinkGet and comes
                // back from the delegate branch below, not from the fallback.
                this.AttachBackingFieldToHelpLink();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    // The true flag asks BindProperty for the HelpLink getter.
                    FakesDelegates.Func<String> handler = ((FakesDelegates.Func<String>)(StubRuntime.BindProperty(typeof(FakesDelegates.Func<String>), this, typeof(Exception), "HelpLink", true, typeof(String))));
                    observer.Enter(typeof(Exception), handler);
                }
                FakesDelegates.Func<String> func = this.HelpLinkGet;
                if ((func != null))
                {
                    return func();
                }
                if (this.___callBase)
                {
                    return base.HelpLink;
                }
                else
                {
                    return ((IStub)this).InstanceBehavior.Result<StubReaderException, String>(this, "get_HelpLink");
                }
            }
            set
            {
                // The setter also attaches first. A write made before any read is then stored in
                // the holder instead of reaching the behavior's VoidResult.
                this.AttachBackingFieldToHelpLink();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    // The false flag selects the HelpLink setter, and the new value is passed to
                    // the observer as the single argument.
                    FakesDelegates.Action<String> handler = ((FakesDelegates.Action<String>)(StubRuntime.BindProperty(typeof(FakesDelegates.Action<String>), this, typeof(Exception), "HelpLink", false, typeof(String))));
                    observer.Enter(typeof(Exception), handler, value);
                }
                FakesDelegates.Action<String> action = this.HelpLinkSetString;
                if ((action != null))
                {
                    action(value);
                    return;
                }
                // With CallBase true, the value goes to Exception.HelpLink. Attachment never
                // happens in this case, because the attach check requires CallBase to be false.
                if (this.___callBase)
                {
                    base.HelpLink = value;
                    return;
                }
                else
                {
                    ((IStub)this).InstanceBehavior.VoidResult<StubReaderException>(this, "set_HelpLink");
                }
            }
        }
        
        /// <summary>
        /// Both constructors call this method, but its body is empty and it sets up no state.
        /// </summary>
        private void InitializeStub()
        {
        }
        /// <summary>
        /// An explicitly assigned behavior is kept in the backing field. The getter passes that
        /// field to StubBehaviors.GetValueOrCurrent, so when nothing is assigned, the behavior
        /// actually used is resolved there rather than stored on the instance.
        /// </summary>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        /// <summary>
        /// Stays null until a test assigns InstanceBehavior.
        /// </summary>
        IStubBehavior ___instanceBehavior;
        /// <summary>
        /// Follows the same pattern as InstanceBehavior: the stored observer, which may be null, is
        /// resolved through StubObservers. Each overridden member reads it once per call.
        /// </summary>
        public IStubObserver InstanceObserver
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
        /// <summary>
        /// Stays null until a test assigns InstanceObserver.
        /// </summary>
        IStubObserver ___instanceObserver;
        /// <summary>Sets the stub of Exception.get_Message()</summary>
        ///<returns>The error message that explains the reason for this exception.</returns>
        public override String Message
        {
            get
            {
                // Message has no setter and no attachment. Its order is observer, MessageGet,
                // base.Message when CallBase is true, then the behavior under "get_Message".
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    FakesDelegates.Func<String> handler = ((FakesDelegates.Func<String>)(StubRuntime.BindProperty(typeof(FakesDelegates.Func<String>), this, typeof(Exception), "Message", true, typeof(String))));
                    observer.Enter(typeof(Exception), handler);
                }
                FakesDelegates.Func<String> func = this.MessageGet;
                if ((func != null))
                {
                    return func();
                }
                if (this.___callBase)
                {
                    return base.Message;
                }
                else
                {
                    return ((IStub)this).InstanceBehavior.Result<StubReaderException, String>(this, "get_Message");
                }
            }
        }
        /// <summary>Sets the stub of Exception.get_Source()</summary>
        ///<returns>The name of the application or the object that causes the error.</returns>
        public override String Source
        {
            get
            {
                // Source attaches its backing value before notifying the observer, just as
                // HelpLink does, so the first read can already be served by SourceGet.
                this.AttachBackingFieldToSource();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    FakesDelegates.Func<String> handler = ((FakesDelegates.Func<String>)(StubRuntime.BindProperty(typeof(FakesDelegates.Func<String>), this, typeof(Exception), "Source", true, typeof(String))));
                    observer.Enter(typeof(Exception), handler);
                }
                FakesDelegates.Func<String> func = this.SourceGet;
                if ((func != null))
                {
                    return func();
                }
                if (this.___callBase)
                {
                    return base.Source;
                }
                else
                {
                    return ((IStub)this).InstanceBehavior.Result<StubReaderException, String>(this, "get_Source");
                }
            }
            set
            {
                // Attaching on write means a value set before any read lands in the holder when
                // the behavior supplies a starting value.
                this.AttachBackingFieldToSource();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    FakesDelegates.Action<String> handler = ((FakesDelegates.Action<String>)(StubRuntime.BindProperty(typeof(FakesDelegates.Action<String>), this, typeof(Exception), "Source", false, typeof(String))));
                    observer.Enter(typeof(Exception), handler, value);
                }
                // An assigned SourceSetString replaces the write entirely; neither base.Source nor
                // the behavior runs.
                FakesDelegates.Action<String> action = this.SourceSetString;
                if ((action != null))
                {
                    action(value);
                    return;
                }
                if (this.___callBase)
                {
                    base.Source = value;
                    return;
                }
                else
                {
                    ((IStub)this).InstanceBehavior.VoidResult<StubReaderException>(this, "set_Source");
                }
            }
        }
        /// <summary>Sets the stub of Exception.get_StackTrace()</summary>
        ///<returns>A string that describes the immediate frames of the call stack.</returns>
        public override String StackTrace
        {
            // StackTrace is read-only here and follows the same order as Message, with
            // "get_StackTrace" as the name given to the behavior.
            get
            {
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    FakesDelegates.Func<String> handler = ((FakesDelegates.Func<String>)(StubRuntime.BindProperty(typeof(FakesDelegates.Func<String>), this, typeof(Exception), "StackTrace", true, typeof(String))));
                    observer.Enter(typeof(Exception), handler);
                }
                FakesDelegates.Func<String> func = this.StackTraceGet;
                if ((func != null))
                {
                    return func();
                }
                if (this.___callBase)
                {
                    return base.StackTrace;
                }
                else
                {
                    return ((IStub)this).InstanceBehavior.Result<StubReaderException, String>(this, "get_StackTrace");
                }
            }
        }
        /// <summary>Sets the stub of Object.ToString()</summary>
        ///<returns>A string representation of the current Object.</returns>
        public override String ToString()
        {
            // ToString is reported with Exception as the declaring type, matching the other
            // members of this stub.
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                FakesDelegates.Func<String> handler = new FakesDelegates.Func<String>(this.ToString);
                observer.Enter(typeof(Exception), handler);
            }
            FakesDelegates.Func<String> func = this.ToString01;
            if ((func != null))
            {
                return func();
            }
            if (this.___callBase)
            {
                return base.ToString();
            }
            else
            {
                // The behavior is asked under the name "ToString" when neither ToString01 nor
                // CallBase applies.
                return ((IStub)this).InstanceBehavior.Result<StubReaderException, String>(this, "ToString");
            }
        }
    }
    
    /// <summary>Stub type of ZXing.ResultPoint</summary>
    [DebuggerDisplay("Stub of ResultPoint")]
    [DebuggerNonUserCode()]
    [StubClass(typeof(ResultPoint))]
    public class StubResultPoint : ResultPoint, IStub<ResultPoint>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
        public Boolean CallBase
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
        /// <summary>
        /// Defaults to false. X and Y therefore do not return the coordinates given to the
        /// constructor unless CallBase is set or XGet and YGet are assigned.
        /// </summary>
        bool ___callBase;
        /// <summary>Sets the stub of Object.Equals(Object obj)</summary>
        public FakesDelegates.Func<Object, Boolean> EqualsObject;
        /// <summary>Sets the stub of Object.GetHashCode()</summary>
        public FakesDelegates.Func<Int32> GetHashCode01;
        /// <summary>Sets the stub of Object.ToString()</summary>
        public FakesDelegates.Func<String> ToString01;
        /// <summary>Sets the stub of ResultPoint.get_X()</summary>
        public FakesDelegates.Func<Single> XGet;
        /// <summary>Sets the stub of ResultPoint.get_Y()</summary>
        public FakesDelegates.Func<Single> YGet;
        
        
        /// <summary>Initializes a new instance</summary>
        public StubResultPoint()
            : base()
        {
            // The parameterless form leaves the coordinates to ResultPoint's parameterless
            // constructor.
            this.InitializeStub();
        }
        /// <summary>Initializes a new instance</summary>
        public StubResultPoint(Single x, Single y)
            : base(x, y)
        {
            // Example: new StubResultPoint(3f, 4f) passes both values to ResultPoint, but X yields
            // 3 only when XGet is null and CallBase is true. With CallBase false and XGet null, X
            // comes from the behavior under "get_X".
            this.InitializeStub();
        }
        /// <summary>Sets the stub of Object.Equals(Object obj)</summary>
        public override Boolean Equals(Object other)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                // The handler is bound to this Equals(Object) override, and the compared object is
                // passed to the observer as the single argument.
                FakesDelegates.Func<Object, Boolean> handler = new FakesDelegates.Func<Object, Boolean>(this.Equals);
                observer.Enter(typeof(ResultPoint), handler, other);
            }
            FakesDelegates.Func<Object, Boolean> func = this.EqualsObject;
            if ((func != null))
            {
                return func(other);
            }
            // With CallBase true, equality uses ResultPoint's own Equals. Nothing here ties
            // EqualsObject to GetHashCode01, so a test that puts stubs in hashed collections has
            // to keep the two consistent itself.
            if (this.___callBase)
            {
                return base.Equals(other);
            }
            else
            {
                // Only the name "Equals" reaches the behavior; the compared object is not passed
                // to it.
                return ((IStub)this).InstanceBehavior.Result<StubResultPoint, Boolean>(this, "Equals");
            }
        }
        /// <summary>Sets the stub of Object.GetHashCode()</summary>
        public override Int32 GetHashCode()
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                // The handler points back at this override, so an observer that invokes it runs
                // the full dispatch again.
                FakesDelegates.Func<Int32> handler = new FakesDelegates.Func<Int32>(this.GetHashCode);
                observer.Enter(typeof(ResultPoint), handler);
            }
            FakesDelegates.Func<Int32> func = this.GetHashCode01;
            if ((func != null))
            {
                return func();
            }
            if (this.___callBase)
            {
                return base.GetHashCode();
            }
            else
            {
                // With no delegate and no base call, the hash code comes entirely from the
                // behavior under "GetHashCode".
                return ((IStub)this).InstanceBehavior.Result<StubResultPoint, Int32>(this, "GetHashCode");
            }
        }
        
        /// <summary>
        /// Empty body, called by both constructors; it leaves every delegate field null.
        /// </summary>
        private void InitializeStub()
        {
        }
        /// <summary>
        /// Resolved through StubBehaviors exactly as in StubReaderException; assigning null returns
        /// the resolution to StubBehaviors.
        /// </summary>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        IStubBehavior ___instanceBehavior;
        /// <summary>
        /// Resolved through StubObservers; each overridden member reads it once per call and skips
        /// reporting when it yields null.
        /// </summary>
        public IStubObserver InstanceObserver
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
        IStubObserver ___instanceObserver;
        /// <summary>Sets the stub of Object.ToString()</summary>
        public override String ToString()
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                // The call is reported with ResultPoint as the declaring type.
                FakesDelegates.Func<String> handler = new FakesDelegates.Func<String>(this.ToString);
                observer.Enter(typeof(ResultPoint), handler);
            }
            FakesDelegates.Func<String> func = this.ToString01;
            if ((func != null))
            {
                return func();
            }
            // With CallBase true, ResultPoint's own ToString is used; otherwise the behavior
            // answers under "ToString".
            if (this.___callBase)
            {
                return base.ToString();
            }
            else
            {
                return ((IStub)this).InstanceBehavior.Result<StubResultPoint, String>(this, "ToString");
            }
        }
        /// <summary>Sets the stub of ResultPoint.get_X()</summary>
        ///<returns>x coordinate</returns>
        public override Single X
        {
            get
            {
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    // The true flag selects the X getter of this instance, which the observer
                    // receives with ResultPoint as the declaring type.
                    FakesDelegates.Func<Single> handler = ((FakesDelegates.Func<Single>)(StubRuntime.BindProperty(typeof(FakesDelegates.Func<Single>), this, typeof(ResultPoint), "X", true, typeof(Single))));
                    observer.Enter(typeof(ResultPoint), handler);
                }
                FakesDelegates.Func<Single> func = this.XGet;
                if ((func != null))
                {
                    return func();
                }
                // base.X returns ResultPoint's own coordinate, for example the x passed to the
                // two-argument constructor.
                if (this.___callBase)
                {
                    return base.X;
                }
                else
                {
                    return ((IStub)this).InstanceBehavior.Result<StubResultPoint, Single>(this, "get_X");
                }
            }
        }
        /// <summary>Sets the stub of ResultPoint.get_Y()</summary>
        ///<returns>y coordinate</returns>
        public override Single Y
        {
            get
            {
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((observer != null))
                {
                    // The Y getter is bound and reported in the same way as X.
                    FakesDelegates.Func<Single> handler = ((FakesDelegates.Func<Single>)(StubRuntime.BindProperty(typeof(FakesDelegates.Func<Single>), this, typeof(ResultPoint), "Y", true, typeof(Single))));
                    observer.Enter(typeof(ResultPoint), handler);
                }
                FakesDelegates.Func<Single> func = this.YGet;
                if ((func != null))
                {
                    return func();
                }
                // As with X, the constructor's y is reached only through this branch.
                if (this.___callBase)
                {
                    return base.Y;
                }
                else
                {
                    return ((IStub)this).InstanceBehavior.Result<StubResultPoint, Single>(this, "get_Y");
                }
            }
        }
    }
    
    /// <summary>Stub type of ZXing.Writer</summary>
    [DebuggerDisplay("Stub of Writer")]
    [DebuggerNonUserCode()]
    [StubClass(typeof(Writer))]
    public class StubWriter : StubBase<Writer>, Writer
    {
        /// <summary>Sets the stub of Writer.encode(String contents, BarcodeFormat format, Int32 width, Int32 height)</summary>
        public FakesDelegates.Func<String, BarcodeFormat, Int32, Int32, BitMatrix> EncodeStringBarcodeFormatInt32Int32;
        /// <summary>Sets the stub of Writer.encode(String contents, BarcodeFormat format, Int32 width, Int32 height, IDictionary`2&lt;EncodeHintType,Object&gt; hints)</summary>
        public FakesDelegates.Func<String, BarcodeFormat, Int32, Int32, IDictionary<EncodeHintType, Object>, BitMatrix> EncodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject;
        
        /// <summary>Initializes a new instance</summary>
        public StubWriter()
            : base()
        {
        }
        /// <summary>Sets the stub of Writer.encode(String contents, BarcodeFormat format, Int32 width, Int32 height)</summary>
        ///<param name="contents">contents to encode</param>
        ///<param name="height">The height.</param>
        ///<param name="format">format of the generated code</param>
        ///<param name="width">The width.</param>
        BitMatrix Writer.encode(String contents, BarcodeFormat format, Int32 width, Int32 height)
        {
            // This is an explicit interface implementation, so only callers holding a Writer
            // reference reach it. The observer gets contents, format, width and height in that
            // order.
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                // The cast to Writer is needed to name the explicit member, and the resulting
                // delegate invokes this same method.
                FakesDelegates.Func<String, BarcodeFormat, Int32, Int32, BitMatrix> handler = new FakesDelegates.Func<String, BarcodeFormat, Int32, Int32, BitMatrix>(((Writer)(this)).encode);
                observer.Enter(typeof(Writer), handler, contents, format, width, height);
            }
            // There is no CallBase step because Writer is an interface with no implementation to
            // defer to. An unassigned delegate goes straight to the behavior.
            FakesDelegates.Func<String, BarcodeFormat, Int32, Int32, BitMatrix> func = this.EncodeStringBarcodeFormatInt32Int32;
            if ((func != null))
            {
                return func(contents, format, width, height);
            }
            else
            {
                // Both encode overloads give the behavior the same name, "ZXing.Writer.encode", so
                // it cannot tell them apart by name.
                return ((IStub)this).InstanceBehavior.Result<StubWriter, BitMatrix>(this, "ZXing.Writer.encode");
            }
        }
        /// <summary>Sets the stub of Writer.encode(String contents, BarcodeFormat format, Int32 width, Int32 height, IDictionary`2&lt;EncodeHintType,Object&gt; hints)</summary>
        ///<param name="contents">contents to encode</param>
        ///<param name="height">The height.</param>
        ///<param name="hints">encoding hints</param>
        ///<param name="format">format of the generated code</param>
        ///<param name="width">The width.</param>
        BitMatrix Writer.encode(String contents, BarcodeFormat format, Int32 width, Int32 height, IDictionary<EncodeHintType, Object> hints)
        {
            // The five-argument overload follows the same order; the observer also receives hints
            // as the fifth argument.
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((observer != null))
            {
                // The hints dictionary is passed on unchecked, null included, to both the observer
                // and the delegate.
                FakesDelegates.Func<String, BarcodeFormat, Int32, Int32, IDictionary<EncodeHintType, Object>, BitMatrix> handler = new FakesDelegates.Func<String, BarcodeFormat, Int32, Int32, IDictionary<EncodeHintType, Object>, BitMatrix>(((Writer)(this)).encode);
                observer.Enter(typeof(Writer), handler, contents, format, width, height, hints);
            }
            FakesDelegates.Func<String, BarcodeFormat, Int32, Int32, IDictionary<EncodeHintType, Object>, BitMatrix> func = this.EncodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject;
            if ((func != null))
            {
                return func(contents, format, width, height, hints);
            }
            else
            {
                // This is the same name the four-argument overload uses, so a behavior keyed on it
                // answers both overloads alike.
                return ((IStub)this).InstanceBehavior.Result<StubWriter, BitMatrix>(this, "ZXing.Writer.encode");
            }
        }
    }
}
