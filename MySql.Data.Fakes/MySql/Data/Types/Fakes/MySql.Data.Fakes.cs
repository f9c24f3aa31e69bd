using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Runtime.Serialization;
using System.Transactions;
using Microsoft.QualityTools.Testing.Fakes;

namespace MySql.Data.Types.Fakes
{
    /// <summary>Shim type for <see cref="global::MySql.Data.Types.MySqlConversionException" />.</summary>
    [global::System.Diagnostics.DebuggerDisplay("Correção de MySqlConversionException")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::MySql.Data.Types.MySqlConversionException))]
    public class ShimMySqlConversionException : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.Types.MySqlConversionException>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimMySqlConversionException"/> class.
        /// </summary>
        public ShimMySqlConversionException()
        {
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimMySqlConversionException"/> class that binds to a specific instance.
        /// </summary>
        /// <param name="instance">The instance to bind to.</param>
        public ShimMySqlConversionException(global::MySql.Data.Types.MySqlConversionException instance) : base(instance)
        {
        }
        
        /// <summary>
        /// Sets a general behavior for current Fake.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy makes the type use the current shim behavior for members that have no
            // delegate assigned.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets a general behavior for NotImplemented Fake.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, a call to a shimmed member that has no delegate throws instead
            // of running the real code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Gets or sets the general Behavior for all shimmed instances.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // There is only a setter. The behavior is attached to the MySqlConversionException
                // type as a whole, not to the single instance bound to this shim.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.Types.MySqlConversionException), value);
            }
        }
        
        /// <summary>
        /// The shim logic.
        /// </summary>
        /// <param name="target">The instance to bind to, cast as <see cref="global::System.Runtime.Serialization.ISerializable" /></param>
        public ShimMySqlConversionException Bind(global::System.Runtime.Serialization.ISerializable target)
        {
            // A null target is rejected here, so ShimRuntime.Bind never receives null.
            if ((target == null))
            {
                throw new global::System.ArgumentNullException("target");
            }

            // This binds through the ISerializable interface and returns this, so Bind calls can
            // be chained.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.Types.MySqlConversionException, ShimMySqlConversionException, global::System.Runtime.Serialization.ISerializable>(this, target);
            return this;
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.Types.MySqlConversionException.MySqlConversionException(string)" /> 
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.Types.MySqlConversionException, string> ConstructorString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // A null instance means the detour applies to every construction through the
                // string overload. The Type array selects that overload by its single string
                // parameter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.Types.MySqlConversionException), null, ".ctor", typeof(void), new global::System.Type[] { typeof(string)});
            }
        }
    }

    /// <summary>Shim type for <see cref="global::MySql.Data.Types.MySqlDateTime" />.</summary>
    [global::System.Diagnostics.DebuggerDisplay("Correção de MySqlDateTime")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::MySql.Data.Types.MySqlDateTime))]
    public sealed class ShimMySqlDateTime : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimMySqlDateTime"/> class.
        /// </summary>
        private ShimMySqlDateTime() : base(typeof(global::MySql.Data.Types.MySqlDateTime))
        {
        }
        
        /// <summary>
        /// Sets a general behavior for current Fake.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // This shim has only a private constructor and derives from the non-generic ShimBase,
            // so tests use its static members only; no instance of it is ever bound.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets a general behavior for NotImplemented Fake.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Gets or sets the general Behavior for all shimmed instances.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // This applies to the MySqlDateTime type as a whole, like the Behavior setter of
                // the other shims.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.Types.MySqlDateTime), value);
            }
        }
        
        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.Types.MySqlDateTime.Parse(string)" /> 
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::MySql.Data.Types.MySqlDateTime> ParseString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Parse", 40)]
            set
            {
                // Parse and SetDSInfo are registered as non-public statics and the explicit
                // conversion as a public static. Each registration names the visibility, name,
                // return type and parameter types of its target.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::MySql.Data.Types.MySqlDateTime), "Parse", typeof(global::MySql.Data.Types.MySqlDateTime), new global::System.Type[] { typeof(string)});
            }
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.Types.MySqlDateTime.SetDSInfo(DataTable)" /> 
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.DataTable> SetDSInfoDataTable
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("SetDSInfo", 40)]
            set
            {
                // The void return type and a single DataTable parameter pick SetDSInfo(DataTable).
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::MySql.Data.Types.MySqlDateTime), "SetDSInfo", typeof(void), new global::System.Type[] { typeof(global::System.Data.DataTable)});
            }
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.Types.MySqlDateTime.op_Explicit(MySqlDateTime)" /> 
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.Types.MySqlDateTime, global::System.DateTime> ExplicitOpMySqlDateTimeDateTime
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("op_Explicit", 24)]
            set
            {
                // Explicit conversions can share a parameter type and differ only by return type.
                // The DateTime return type here therefore selects the conversion to DateTime, not
                // any other op_Explicit.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.Types.MySqlDateTime), "op_Explicit", typeof(global::System.DateTime), new global::System.Type[] { typeof(global::MySql.Data.Types.MySqlDateTime)});
            }
        }
    }

    /// <summary>Stub type for <see cref="global::MySql.Data.Types.MySqlConversionException" />.</summary>
    [global::System.Diagnostics.DebuggerDisplay("Stub of MySqlConversionException")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClass(typeof(global::MySql.Data.Types.MySqlConversionException))]
    public class StubMySqlConversionException : global::MySql.Data.Types.MySqlConversionException, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::MySql.Data.Types.MySqlConversionException>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
    {
        /// <summary>
        ///  Gets or sets the logic for <see cref="global::System.Exception.Data" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.IDictionary> DataGet;
        /// <summary>
        ///  Gets or sets the logic for <see cref="global::System.Exception.GetBaseException()" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Exception> GetBaseException01;
        /// <summary>
        ///  Gets or sets the logic for <see cref="GetObjectData(global::System.Runtime.Serialization.SerializationInfo, global::System.Runtime.Serialization.StreamingContext)" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Runtime.Serialization.SerializationInfo, global::System.Runtime.Serialization.StreamingContext> GetObjectDataSerializationInfoStreamingContext;
        /// <summary>
        ///  Gets or sets the logic for <see cref="global::System.Exception.HelpLink" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> HelpLinkGet;

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::System.Exception.HelpLink" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> HelpLinkSetString;

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::System.Exception.Message" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> MessageGet;
        /// <summary>
        ///  Gets or sets the logic for <see cref="global::System.Exception.Source" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> SourceGet;

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::System.Exception.Source" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> SourceSetString;
        /// <summary>
        ///  Gets or sets the logic for <see cref="global::System.Exception.StackTrace" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> StackTraceGet;
        /// <summary>
        ///  Gets or sets the logic for <see cref="global::System.Exception.ToString()" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString01;
        /// <summary>
        /// This stays null until assigned. Reads go through InstanceBehavior and InstanceObserver,
        /// which substitute the shared defaults.
        /// </summary>
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
        private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
        /// <summary>
        /// Gets or sets if the stub should call the base constructor.
        /// </summary>
#pragma warning disable 0108
        public bool CallBase { get; set; }
#pragma warning restore 0108
        /// <summary>
        /// Attaches delegates to emulate <see cref="StubMySqlConversionException.HelpLink" /> with a private backing field.
        /// </summary>
        public void AttachBackingFieldToHelpLink()
        {
            var instanceBehavior = this.InstanceBehavior;
            string value;
            // The backing field is created only when no getter or setter delegate is set, CallBase
            // is false and the instance behavior yields a starting value through TryGetValue.
            // After that, both delegates are non-null, so this test never passes again for the
            // same stub.
            if (HelpLinkGet == null && HelpLinkSetString == null && !this.CallBase && instanceBehavior.TryGetValue(this, out value))
            {
                // The getter and setter share one holder, so a value written through HelpLink is
                // what the next read returns. Until the first write, reads return the value the
                // behavior supplied.
                var backingField = new global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<string>(value);
                HelpLinkGet = backingField.GetGetter();
                HelpLinkSetString = backingField.GetSetter();
            }
        }
        /// <summary>
        /// Attaches delegates to emulate <see cref="StubMySqlConversionException.Source" /> with a private backing field.
        /// </summary>
        public void AttachBackingFieldToSource()
        {
            var instanceBehavior = this.InstanceBehavior;
            string value;
            // This follows the same rule as HelpLink: only when both Source delegates are null,
            // CallBase is false and the behavior supplies a value.
            if (SourceGet == null && SourceSetString == null && !this.CallBase && instanceBehavior.TryGetValue(this, out value))
            {
                var backingField = new global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<string>(value);
                SourceGet = backingField.GetGetter();
                SourceSetString = backingField.GetSetter();
            }
        }
        /// <summary>
        /// Gets the data about exception.
        /// </summary>
        /// <returns>
        /// An <see cref="T:System.Collections.IDictionary" /> dictionary of key/value pairs that provide additional user-defined information about the exception.
        /// </returns>
        public override global::System.Collections.IDictionary Data
        {
            get
            {
                // Every stub member uses the same order. It notifies the observer, then calls the
                // delegate field if one is set, then calls the base member when CallBase is true,
                // and only then asks the instance behavior. A set delegate therefore wins over
                // CallBase.
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    // The true argument binds the getter, matching the Func delegate type. The
                    // observer receives it to identify which member of Exception was called on
                    // this stub.
                    var hook = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.IDictionary>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.IDictionary>), this, typeof(global::System.Exception), "Data", true, typeof(global::System.Collections.IDictionary));
                    observer.Enter(typeof(global::System.Exception), hook);
                }
                var handler = this.DataGet;
                if (handler != null)
                {
                    return handler();
                }
                // CallBase is false unless a test sets it. Setting it to true routes unhooked
                // reads to the real Exception.Data.
                if (this.CallBase)
                {
                    return base.Data;
                }
                else
                {
                    // This is reached only with no DataGet delegate and CallBase false. What comes
                    // back is decided entirely by the instance behavior.
                    return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubMySqlConversionException, global::System.Collections.IDictionary>(this, "get_Data");
                }
            }
        }
        /// <summary>
        /// Returns the root cause for the exception.
        /// </summary>
        /// <returns>
        /// The first exception thrown in a chain of exceptions. If the <see cref="P:System.Exception.InnerException" /> property of the current exception is a null reference (<see langword="Nothing" /> in Visual Basic), this property returns the current exception.
        /// </returns>
        public override global::System.Exception GetBaseException()
        {
            var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // The hook is a delegate to this same method. It is handed to the observer to
                // identify the call, and dispatch then continues below.
                var hook = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Exception>(this.GetBaseException);
                observer.Enter(typeof(global::System.Exception), hook);
            }
            var handler = this.GetBaseException01;
            if (handler != null)
            {
                return handler();
            }
            if (this.CallBase)
            {
                return base.GetBaseException();
            }
            else
            {
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubMySqlConversionException, global::System.Exception>(this, "GetBaseException");
            }
        }
        /// <summary>
        /// When overridden in a derived class, sets the <see cref="T:System.Runtime.Serialization.SerializationInfo" /> with information about the exception.
        /// </summary>
        /// <param name="info">The <see cref="T:System.Runtime.Serialization.SerializationInfo" /> that holds the serialized object data about the exception being thrown.</param>
        /// <param name="context">The <see cref="T:System.Runtime.Serialization.StreamingContext" /> that contains contextual information about the source or destination.</param>
        [global::System.Security.Permissions.SecurityPermissionAttribute(global::System.Security.Permissions.SecurityAction.LinkDemand, SerializationFormatter=true)]
        public override void GetObjectData(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context)
        {
            var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                var hook = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Runtime.Serialization.SerializationInfo, global::System.Runtime.Serialization.StreamingContext>(this.GetObjectData);
                // The arguments go to the observer with the hook, so a recorded call keeps both
                // info and context.
                observer.Enter(typeof(global::System.Exception), hook, info, context);
            }
            var handler = this.GetObjectDataSerializationInfoStreamingContext;
            if (handler != null)
            {
                // Returning here keeps a set delegate from also running the base serialization or
                // the behavior.
                handler(info, context);
                return;
            }
            if (this.CallBase)
            {
                base.GetObjectData(info, context);
            }
            else
            {
                ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubMySqlConversionException>(this, "GetObjectData");
            }
        }
        /// <summary>
        /// Gets or sets a link to the help file associated with this exception.
        /// </summary>
        /// <returns>
        /// The Uniform Resource Name (URN) or Uniform Resource Locator (URL).
        /// </returns>
        public override string HelpLink
        {
            get
            {
                // Attaching runs before the observer and delegate checks, so the very first access
                // already reaches the backing field whenever the conditions above hold.
                this.AttachBackingFieldToHelpLink();
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var hook = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>), this, typeof(global::System.Exception), "HelpLink", true, typeof(string));
                    observer.Enter(typeof(global::System.Exception), hook);
                }
                var handler = this.HelpLinkGet;
                if (handler != null)
                {
                    return handler();
                }
                if (this.CallBase)
                {
                    return base.HelpLink;
                }
                else
                {
                    return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubMySqlConversionException, string>(this, "get_HelpLink");
                }
            }

            set
            {
                // The setter attaches too, so a write that comes before any read still lands in
                // the backing field instead of going to the instance behavior.
                this.AttachBackingFieldToHelpLink();
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    // The false argument binds the setter, matching the Action<string> type. The
                    // value being assigned is passed to the observer with the hook.
                    var hook = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string>), this, typeof(global::System.Exception), "HelpLink", false, typeof(string));
                    observer.Enter(typeof(global::System.Exception), hook, value);
                }
                var handler = this.HelpLinkSetString;
                if (handler != null)
                {
                    // Returning after the delegate means neither base.HelpLink nor the behavior
                    // sees this write.
                    handler(value);
                    return;
                }
                if (this.CallBase)
                {
                    base.HelpLink = value;
                }
                else
                {
                    ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubMySqlConversionException>(this, "set_HelpLink");
                }
            }
        }
        /// <summary>
        /// Initializes the stub instance.
        /// </summary>
        private void InitializeStub()
        {
        }
        /// <summary>
        /// Gets the behavior container.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
        {
            get
            {
                // With no per-instance behavior assigned, the shared current stub behavior is
                // used. Changing that default therefore affects every stub whose field was left
                // null.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        /// <summary>
        /// Gets the observer container.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
        {
            get
            {
                // A null observer field falls back to the shared current observer. If the result
                // is still null, each member skips its observer step and nothing is recorded.
                return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                this.___instanceObserver = value;
            }
        }
        /// <summary>
        /// Gets a message that describes the current exception.
        /// </summary>
        /// <returns>
        /// The error message that explains the reason for the exception, or an empty string("").
        /// </returns>
        public override string Message
        {
            get
            {
                // Message is read-only on Exception, so there is no setter delegate and no backing
                // field here. The same holds for Data and StackTrace.
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var hook = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>), this, typeof(global::System.Exception), "Message", true, typeof(string));
                    observer.Enter(typeof(global::System.Exception), hook);
                }
                var handler = this.MessageGet;
                if (handler != null)
                {
                    return handler();
                }
                if (this.CallBase)
                {
                    return base.Message;
                }
                else
                {
                    return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubMySqlConversionException, string>(this, "get_Message");
                }
            }
        }
        /// <summary>
        /// Gets or sets the name of the application or the object that causes the error.
        /// </summary>
        /// <returns>
        /// The name of the application or the object that causes the error.
        /// </returns>
        public override string Source
        {
            get
            {
                // This is called on every read, but it installs delegates only once, as described
                // in AttachBackingFieldToSource.
                this.AttachBackingFieldToSource();
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var hook = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>), this, typeof(global::System.Exception), "Source", true, typeof(string));
                    observer.Enter(typeof(global::System.Exception), hook);
                }
                var handler = this.SourceGet;
                if (handler != null)
                {
                    return handler();
                }
                if (this.CallBase)
                {
                    return base.Source;
                }
                else
                {
                    return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubMySqlConversionException, string>(this, "get_Source");
                }
            }

            set
            {
                // A write before any read must also install the backing field so the value is kept
                // for later reads.
                this.AttachBackingFieldToSource();
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var hook = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string>), this, typeof(global::System.Exception), "Source", false, typeof(string));
                    observer.Enter(typeof(global::System.Exception), hook, value);
                }
                var handler = this.SourceSetString;
                if (handler != null)
                {
                    handler(value);
                    return;
                }
                if (this.CallBase)
                {
                    base.Source = value;
                }
                else
                {
                    ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubMySqlConversionException>(this, "set_Source");
                }
            }
        }
        /// <summary>
        /// Gets a string representation of the immediate frames on the call stack.
        /// </summary>
        /// <returns>
        /// A string that describes the immediate frames of the call stack.
        /// </returns>
        public override string StackTrace
        {
            get
            {
                var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
                if (observer != null)
                {
                    var hook = (global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>)global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>), this, typeof(global::System.Exception), "StackTrace", true, typeof(string));
                    observer.Enter(typeof(global::System.Exception), hook);
                }
                var handler = this.StackTraceGet;
                if (handler != null)
                {
                    return handler();
                }
                if (this.CallBase)
                {
                    return base.StackTrace;
                }
                else
                {
                    return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubMySqlConversionException, string>(this, "get_StackTrace");
                }
            }
        }
        /// <summary>
        /// Gets a string representation of the current exception.
        /// </summary>
        /// <returns>
        /// A string representation of the current exception.
        /// </returns>
        public override string ToString()
        {
            var observer = ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                var hook = new global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string>(this.ToString);
                observer.Enter(typeof(global::System.Exception), hook);
            }
            var handler = this.ToString01;
            if (handler != null)
            {
                return handler();
            }
            if (this.CallBase)
            {
                return base.ToString();
            }
            else
            {
                return ((global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubMySqlConversionException, string>(this, "ToString");
            }
        }
        /// <summary>
        /// Initializes a new instance of "MySql.Data.Types.Fakes.StubMySqlConversionException".
        /// </summary>
        public StubMySqlConversionException(string msg) : 
                base(msg)
        {
            // The base constructor has already run with msg. Any override it reached at that point
            // saw null delegate fields and CallBase false, and so was answered by the instance
            // behavior.
            this.InitializeStub();
        }
    }
}
namespace MySql.Data.MySqlClient.Fakes
{
    /// <summary>Shim type for <see cref="global::MySql.Data.MySqlClient.CustomInstaller" />.</summary>
    [global::System.Diagnostics.DebuggerDisplay("Correção de CustomInstaller")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::MySql.Data.MySqlClient.CustomInstaller))]
    public class ShimCustomInstaller : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.CustomInstaller>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimCustomInstaller"/> class.
        /// </summary>
        public ShimCustomInstaller()
        {
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimCustomInstaller"/> class that binds to a specific instance.
        /// </summary>
        /// <param name="instance">The instance to bind to.</param>
        public ShimCustomInstaller(global::MySql.Data.MySqlClient.CustomInstaller instance) : base(instance)
        {
        }
        
        /// <summary>
        /// Sets a general behavior for current Fake.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets a general behavior for NotImplemented Fake.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Gets or sets the general Behavior for all shimmed instances.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // The behavior covers every CustomInstaller instance, including ones constructed
                // after this call.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.CustomInstaller), value);
            }
        }
        
        /// <summary>
        /// The shim logic.
        /// </summary>
        /// <param name="target">The instance to bind to, cast as <see cref="global::System.ComponentModel.IComponent" /></param>
        public ShimCustomInstaller Bind(global::System.ComponentModel.IComponent target)
        {
            // There are two Bind overloads, one per interface CustomInstaller is bound through.
            // Both reject null before binding.
            if ((target == null))
            {
                throw new global::System.ArgumentNullException("target");
            }

            // This returns this, so a binding through IComponent can be chained with the
            // IDisposable one.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.CustomInstaller, ShimCustomInstaller, global::System.ComponentModel.IComponent>(this, target);
            return this;
        }

        /// <summary>
        /// The shim logic.
        /// </summary>
        /// <param name="target">The instance to bind to, cast as <see cref="global::System.IDisposable" /></param>
        public ShimCustomInstaller Bind(global::System.IDisposable target)
        {
            if ((target == null))
            {
                throw new global::System.ArgumentNullException("target");
            }

            // This binds the same shim through IDisposable; binding through both interfaces is
            // done with two separate calls.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.CustomInstaller, ShimCustomInstaller, global::System.IDisposable>(this, target);
            return this;
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.MySqlClient.CustomInstaller.CustomInstaller()" /> 
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.CustomInstaller> Constructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // The empty Type array selects the parameterless constructor. A null instance
                // makes the detour apply to every construction.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.CustomInstaller), null, ".ctor", typeof(void), new global::System.Type[] {  });
            }
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.MySqlClient.CustomInstaller.Uninstall(IDictionary)" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Collections.IDictionary> UninstallIDictionary
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Uninstall", 20)]
            set
            {
                // Uncurrify turns the one-argument delegate into one that also takes the
                // CustomInstaller, which is the form the runtime registers. base.Instance limits
                // the detour to the instance this shim was created for.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.CustomInstaller, global::System.Collections.IDictionary>(), typeof(global::MySql.Data.MySqlClient.CustomInstaller), base.Instance, "Uninstall", typeof(void), new global::System.Type[] { typeof(global::System.Collections.IDictionary)});
            }
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.MySqlClient.CustomInstaller.Install(IDictionary)" /> 
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Collections.IDictionary> InstallIDictionary
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Install", 20)]
            set
            {
                // This works like Uninstall: it is limited to the bound instance, and the delegate
                // receives only the state dictionary.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.CustomInstaller, global::System.Collections.IDictionary>(), typeof(global::MySql.Data.MySqlClient.CustomInstaller), base.Instance, "Install", typeof(void), new global::System.Type[] { typeof(global::System.Collections.IDictionary)});
            }
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.MySqlClient.CustomInstaller.AddProviderToMachineConfigInDir(string)" /> 
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> AddProviderToMachineConfigInDirString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("AddProviderToMachineConfigInDir", 40)]
            set
            {
                // This is a non-public static, so there is no instance and no Uncurrify. The
                // delegate receives only the directory string.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::MySql.Data.MySqlClient.CustomInstaller), "AddProviderToMachineConfigInDir", typeof(void), new global::System.Type[] { typeof(string)});
            }
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.MySqlClient.CustomInstaller.AddProviderToMachineConfig()" /> 
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action AddProviderToMachineConfig
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("AddProviderToMachineConfig", 40)]
            set
            {
                // This is the parameterless overload, chosen by the empty Type array. It is kept
                // apart from the one taking a directory.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::MySql.Data.MySqlClient.CustomInstaller), "AddProviderToMachineConfig", typeof(void), new global::System.Type[] {  });
            }
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.MySqlClient.CustomInstaller.RemoveProviderFromMachineConfigInDir(string)" /> 
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> RemoveProviderFromMachineConfigInDirString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("RemoveProviderFromMachineConfigInDir", 40)]
            set
            {
                // This pairs with AddProviderToMachineConfigInDir. It is a non-public static that
                // takes the directory string only.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::MySql.Data.MySqlClient.CustomInstaller), "RemoveProviderFromMachineConfigInDir", typeof(void), new global::System.Type[] { typeof(string)});
            }
        }

        /// <summary>
        ///  Gets or sets the logic for <see cref="global::MySql.Data.MySqlClient.CustomInstaller.RemoveProviderFromMachineConfig()" /> 
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action RemoveProviderFromMachineConfig
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("RemoveProviderFromMachineConfig", 40)]
            set
            {
                // This is the parameterless overload of the removal step, chosen by the empty Type
                // array.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::MySql.Data.MySqlClient.CustomInstaller), "RemoveProviderFromMachineConfig", typeof(void), new global::System.Type[] {  });
            }
        }
        /// <summary>Shims for all instances of <see cref="global::MySql.Data.MySqlClient.CustomInstaller" />.</summary>
        public static class AllInstances
        {
            /// <summary>
            ///  Gets or sets the logic for <see cref="global::MySql.Data.MySqlClient.CustomInstaller.Uninstall(IDictionary)" /> 
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.CustomInstaller, global::System.Collections.IDictionary> UninstallIDictionary
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Uninstall", 20)]
                set
                {
                    // A null instance makes this detour apply to every CustomInstaller. The
                    // delegate therefore receives the installer as its first argument, unlike the
                    // instance-bound property on the shim itself.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.CustomInstaller), null, "Uninstall", typeof(void), new global::System.Type[] { typeof(global::System.Collections.IDictionary)});
                }
            }

            /// <summary>
            ///  Gets or sets the logic for <see cref="global::MySql.Data.MySqlClient.CustomInstaller.Install(IDictionary)" /> 
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.CustomInstaller, global::System.Collections.IDictionary> InstallIDictionary
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Install", 20)]
                set
                {
                    // This applies to all instances, like Uninstall above. The installer arrives
                    // first and the state dictionary second.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.CustomInstaller), null, "Install", typeof(void), new global::System.Type[] { typeof(global::System.Collections.IDictionary)});
                }
            }
        }
    }
}
