/*
 * Provides a test double for CustomInstaller in which each overridden member of Component,
 * Installer and CustomInstaller follows the same dispatch order. Each override first reports the
 * call to the resolved instance observer when there is one. It then invokes the matching public
 * delegate field if a test has set it, or the base implementation when CallBase is true, or
 * otherwise asks the resolved InstanceBehavior for a result keyed by member name. The Site
 * property can also get a getter and setter pair backed by a single stored value on first access,
 * so a value written through Site is read back later.
 */
namespace MySql.Data.MySqlClient.Fakes
{
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Configuration.Install;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Stub type of MySql.Data.MySqlClient.CustomInstaller </summary>
    [StubClass(typeof(CustomInstaller))]
    [DebuggerDisplay("Stub of CustomInstaller")]
    [DebuggerNonUserCode()]
    public class StubCustomInstaller : CustomInstaller, IStub<CustomInstaller>, IStub, IStubObservable, IPartialStub
    {
        
        /// <summary>Sets the stub of Component.CanRaiseEvents</summary>
        public FakesDelegates.Func<bool> CanRaiseEventsGet;
        
        /// <summary>Sets the stub of Installer.Commit(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> CommitIDictionary;
        
        /// <summary>Sets the stub of Component.Dispose(Boolean disposing)</summary>
        public FakesDelegates.Action<bool> DisposeBoolean;
        
        /// <summary>Sets the stub of Component.GetService(Type service)</summary>
        public FakesDelegates.Func<System.Type, object> GetServiceType;
        
        /// <summary>Sets the stub of Installer.HelpText()</summary>
        public FakesDelegates.Func<string> HelpTextGet;
        
        /// <summary>Sets the stub of CustomInstaller.Install(IDictionary stateSaver)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> InstallIDictionary;
        
        /// <summary>Sets the stub of Installer.OnAfterInstall(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> OnAfterInstallIDictionary;
        
        /// <summary>Sets the stub of Installer.OnAfterRollback(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> OnAfterRollbackIDictionary;
        
        /// <summary>Sets the stub of Installer.OnAfterUninstall(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> OnAfterUninstallIDictionary;
        
        /// <summary>Sets the stub of Installer.OnBeforeInstall(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> OnBeforeInstallIDictionary;
        
        /// <summary>Sets the stub of Installer.OnBeforeRollback(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> OnBeforeRollbackIDictionary;
        
        /// <summary>Sets the stub of Installer.OnBeforeUninstall(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> OnBeforeUninstallIDictionary;
        
        /// <summary>Sets the stub of Installer.OnCommitted(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> OnCommittedIDictionary;
        
        /// <summary>Sets the stub of Installer.OnCommitting(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> OnCommittingIDictionary;
        
        /// <summary>Sets the stub of Installer.Rollback(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> RollbackIDictionary;
        
        /// <summary>Sets the stub of Component.Site()</summary>
        public FakesDelegates.Func<System.ComponentModel.ISite> SiteGet;
        
        /// <summary>Sets the stub of Component.Site(ISite value)</summary>
        public FakesDelegates.Action<System.ComponentModel.ISite> SiteSetISite;
        
        /// <summary>Sets the stub of Component.ToString()</summary>
        public FakesDelegates.Func<string> ToString01;
        
        /// <summary>Sets the stub of CustomInstaller.Uninstall(IDictionary savedState)</summary>
        public FakesDelegates.Action<System.Collections.IDictionary> UninstallIDictionary;
        
        /// <summary>Gets or sets a value indicating if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase
        {
            // Each override checks this flag only when its own delegate field is null. The backing
            // field starts false, so a stub left at its defaults skips the real installer code and
            // goes straight to InstanceBehavior.
            get
            {
                return ___callBase;
            }
            set
            {
                ___callBase = value;
            }
        }
        
        /// <summary>
        /// Backing store for CallBase. AttachBackingFieldToSite also reads it, and a true value
        /// there keeps Site on the base implementation instead of a value holder.
        /// </summary>
        bool ___callBase;
        
        /// <summary>Initializes a new instance of type StubCustomInstaller</summary>
        public StubCustomInstaller()
        {
            // InitializeStub has an empty body, so construction adds nothing to the base
            // CustomInstaller constructor. The delegates, CallBase and the behavior and observer
            // fields all keep their default values.
            this.InitializeStub();
        }
        
        private void InitializeStub()
        {
        }
        
        /// <summary>Sets the backing field if all of the delegates and CallBase have the default values.</summary>
        public void AttachBackingFieldToSite()
        {
            // The resolved behavior is read before the checks because it supplies the initial Site
            // value, but only when nothing else has claimed the property.
            IStubBehavior behavior = ((IStub)this).InstanceBehavior;
            System.ComponentModel.ISite value;
            // All four conditions must hold, and && stops at the first false one, so TryGetValue
            // is asked only when neither Site delegate is set and CallBase is false. Example: on a
            // fresh stub whose behavior yields an ISite v, a holder seeded with v is attached. If
            // a test set SiteGet or set CallBase to true, the stub is left untouched and the
            // behavior is never consulted.
            if ((object)this.SiteGet == null && this.SiteSetISite == null && !this.CallBase && behavior.TryGetValue(this, out value))
            {
                // The holder keeps one ISite value, and its getter and setter both act on it.
                // After attachment, assigning Site = s and then reading Site returns s rather than
                // a new behavior result.
                var holder = new StubValueHolder<System.ComponentModel.ISite>(value);
                // Once SiteGet is filled, the first condition is false on later calls. While
                // SiteGet stays set, the holder is attached only once, and later Site accesses
                // reuse it instead of reseeding it.
                this.SiteGet = holder.GetGetter();
                this.SiteSetISite = holder.GetSetter();
            }
        }
        
        /// <summary>Sets the stub of Component.CanRaiseEvents</summary>
        protected override bool CanRaiseEvents
        {
            get
            {
                // The observer is fetched and notified before the dispatch below, so the call is
                // recorded even when the handler, base or behavior branch then throws.
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((object)observer != null)
                {
                    // Properties have no method group to take, so the getter delegate is built by
                    // name through BindProperty. The true argument selects the get accessor, and
                    // bool is the property type.
                    FakesDelegates.Func<bool> currentMethod = (FakesDelegates.Func<bool>)StubRuntime.BindProperty(typeof(FakesDelegates.Func<bool>), this, typeof(Component), "CanRaiseEvents", true, typeof(bool));
                    observer.Enter(typeof(Component), currentMethod);
                }
                // The delegate field is copied into a local once, so the null check and the
                // invocation use the same reference even if the field is changed in between.
                var handler = this.CanRaiseEventsGet;
                if ((object)handler != null)
                {
                    // A set delegate takes priority over CallBase. With CanRaiseEventsGet = () =>
                    // false and CallBase true, the getter returns false and the base property is
                    // never read.
                    return handler();
                }
                else if (this.CallBase)
                {
                    return base.CanRaiseEvents;
                }
                else
                {
                    // With no delegate and CallBase false, the value comes from the behavior. It
                    // is keyed by the accessor name get_CanRaiseEvents rather than the property
                    // name.
                    return ((IStub)this).InstanceBehavior.Result<StubCustomInstaller, bool>(this, "get_CanRaiseEvents");
                }
            }
        }
        
        /// <summary>Sets the stub of Installer.Commit(IDictionary savedState)</summary>
        public override void Commit(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                // The method group Commit is assigned to a local delegate so the observer receives
                // a delegate for this call. savedState is passed to Enter alongside it.
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.Commit;
                // Commit is reported with Installer as the declaring type. Install and Uninstall
                // report CustomInstaller, and the Component members report Component.
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            var handler = this.CommitIDictionary;
            if ((object)handler != null)
            {
                // The handler replaces the whole method, and base.Commit is not called on this
                // path. Any base work a test needs must happen inside the delegate itself.
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // Reached only when CommitIDictionary is null and CallBase is true. Otherwise the
                // behavior's VoidResult for the name Commit decides the outcome.
                base.Commit(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "Commit");
            }
        }
        
        /// <summary>Sets the stub of Component.Dispose(Boolean disposing)</summary>
        protected override void Dispose(bool disposing)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                // The observer receives the disposing flag, so a recorded call made with true can
                // be told apart from one made with false.
                FakesDelegates.Action<bool> currentMethod = this.Dispose;
                observer.Enter(typeof(Component), currentMethod, disposing);
            }
            var handler = this.DisposeBoolean;
            if ((object)handler != null)
            {
                handler(disposing);
            }
            else if (this.CallBase)
            {
                // Base Component disposal runs only when no DisposeBoolean delegate is set and
                // CallBase is true. A stub left at its defaults hands disposal to InstanceBehavior
                // instead.
                base.Dispose(disposing);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "Dispose");
            }
        }
        
        /// <summary>Sets the stub of Component.GetService(Type service)</summary>
        protected override object GetService(System.Type service)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Func<System.Type, object> currentMethod = this.GetService;
                observer.Enter(typeof(Component), currentMethod, service);
            }
            var handler = this.GetServiceType;
            if ((object)handler != null)
            {
                // The requested Type reaches only the delegate and the base method. The behavior
                // fallback below is keyed by the name GetService alone, so its answer cannot
                // depend on which service was asked for.
                return handler(service);
            }
            else if (this.CallBase)
            {
                return base.GetService(service);
            }
            else
            {
                // Because GetService returns a value, the fallback uses Result with object as the
                // result type rather than VoidResult.
                return ((IStub)this).InstanceBehavior.Result<StubCustomInstaller, object>(this, "GetService");
            }
        }
        
        /// <summary>Sets the stub of Installer.HelpText()</summary>
        public override string HelpText
        {
            get
            {
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((object)observer != null)
                {
                    // The getter delegate is bound the same way as for CanRaiseEvents, but with
                    // Installer as the declaring type and string as the property type.
                    FakesDelegates.Func<string> currentMethod = (FakesDelegates.Func<string>)StubRuntime.BindProperty(typeof(FakesDelegates.Func<string>), this, typeof(Installer), "HelpText", true, typeof(string));
                    observer.Enter(typeof(Installer), currentMethod);
                }
                var handler = this.HelpTextGet;
                if ((object)handler != null)
                {
                    return handler();
                }
                else if (this.CallBase)
                {
                    return base.HelpText;
                }
                else
                {
                    // Example: with HelpTextGet null and CallBase false, reading HelpText returns
                    // the string the behavior yields for get_HelpText.
                    return ((IStub)this).InstanceBehavior.Result<StubCustomInstaller, string>(this, "get_HelpText");
                }
            }
        }
        
        /// <summary>Sets the stub of CustomInstaller.Install(IDictionary stateSaver)</summary>
        public override void Install(IDictionary stateSaver)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.Install;
                // Install is overridden from CustomInstaller, so the observer call names that type
                // rather than Installer.
                observer.Enter(typeof(CustomInstaller), currentMethod, stateSaver);
            }
            var handler = this.InstallIDictionary;
            if ((object)handler != null)
            {
                handler(stateSaver);
            }
            else if (this.CallBase)
            {
                // base.Install runs the real CustomInstaller install code, so CallBase should be
                // set only when that code is meant to run inside the test.
                base.Install(stateSaver);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "Install");
            }
        }
        
        /// <summary>Gets or sets a value indicating whether the instance behavior is equal to the behavior of the container, or a derivation of the specified behavior.</summary>
        /// <returns>true if the instance behavior is equal to container; otherwise, false.</returns>
        /// <remarks>The container holds the default stub behavior and successive behaviors if the stub constructor with instance name is used.</remarks>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // The stored field is not returned as is but passed through
                // StubBehaviors.GetValueOrCurrent. The resolved value is what the fallback
                // branches and AttachBackingFieldToSite use.
                return StubBehaviors.GetValueOrCurrent(___instanceBehavior);
            }
            set
            {
                // Only the per-instance field is written. Each override re-reads InstanceBehavior
                // when it reaches its fallback, so the change applies from the next call.
                ___instanceBehavior = value;
            }
        }
        
        IStubBehavior ___instanceBehavior;
        
        /// <summary>Gets or sets a value indicating whether the instance behavior is equal to the behavior of the container, or a derivation of the specified behavior.</summary>
        /// <returns>true if the instance behavior is equal to container; otherwise, false.</returns>
        /// <remarks>The container holds the default stub behavior and successive behaviors if the stub constructor with instance name is used.</remarks>
        public IStubObserver InstanceObserver
        {
            get
            {
                // The observer is resolved through StubObservers.GetValueOrCurrent. Each override
                // checks the resolved value for null before calling Enter, so nothing is recorded
                // when it resolves to null.
                return StubObservers.GetValueOrCurrent(___instanceObserver);
            }
            set
            {
                ___instanceObserver = value;
            }
        }
        
        IStubObserver ___instanceObserver;
        
        /// <summary>Sets the stub of Installer.OnAfterInstall(IDictionary savedState)</summary>
        protected override void OnAfterInstall(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.OnAfterInstall;
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            // Like every hook below, OnAfterInstall uses its own delegate field, named after the
            // method plus its parameter type. That field takes priority over CallBase.
            var handler = this.OnAfterInstallIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // The base hook runs only with no delegate set and CallBase true; otherwise the
                // behavior's VoidResult for OnAfterInstall applies.
                base.OnAfterInstall(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "OnAfterInstall");
            }
        }
        
        /// <summary>Sets the stub of Installer.OnAfterRollback(IDictionary savedState)</summary>
        protected override void OnAfterRollback(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.OnAfterRollback;
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            var handler = this.OnAfterRollbackIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // Same order as the other hooks: observer, then OnAfterRollbackIDictionary, then
                // base when CallBase is true, then the behavior keyed by OnAfterRollback.
                base.OnAfterRollback(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "OnAfterRollback");
            }
        }
        
        /// <summary>Sets the stub of Installer.OnAfterUninstall(IDictionary savedState)</summary>
        protected override void OnAfterUninstall(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.OnAfterUninstall;
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            var handler = this.OnAfterUninstallIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // The base uninstall hook is reached only when OnAfterUninstallIDictionary is null
                // and CallBase is true.
                base.OnAfterUninstall(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "OnAfterUninstall");
            }
        }
        
        /// <summary>Sets the stub of Installer.OnBeforeInstall(IDictionary savedState)</summary>
        protected override void OnBeforeInstall(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.OnBeforeInstall;
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            var handler = this.OnBeforeInstallIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // With CallBase true and no delegate, the base OnBeforeInstall receives the same
                // savedState dictionary that was passed to the observer.
                base.OnBeforeInstall(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "OnBeforeInstall");
            }
        }
        
        /// <summary>Sets the stub of Installer.OnBeforeRollback(IDictionary savedState)</summary>
        protected override void OnBeforeRollback(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.OnBeforeRollback;
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            var handler = this.OnBeforeRollbackIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // Reached only without an OnBeforeRollbackIDictionary delegate. A set delegate
                // suppresses the base call even when CallBase is true.
                base.OnBeforeRollback(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "OnBeforeRollback");
            }
        }
        
        /// <summary>Sets the stub of Installer.OnBeforeUninstall(IDictionary savedState)</summary>
        protected override void OnBeforeUninstall(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.OnBeforeUninstall;
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            var handler = this.OnBeforeUninstallIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // The base OnBeforeUninstall runs only when CallBase is true and no delegate is
                // set.
                base.OnBeforeUninstall(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "OnBeforeUninstall");
            }
        }
        
        /// <summary>Sets the stub of Installer.OnCommitted(IDictionary savedState)</summary>
        protected override void OnCommitted(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.OnCommitted;
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            var handler = this.OnCommittedIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // The delegate, base and behavior branches are mutually exclusive, so exactly one
                // of them handles each call to OnCommitted.
                base.OnCommitted(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "OnCommitted");
            }
        }
        
        /// <summary>Sets the stub of Installer.OnCommitting(IDictionary savedState)</summary>
        protected override void OnCommitting(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.OnCommitting;
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            var handler = this.OnCommittingIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // The base OnCommitting runs only when CallBase is true and
                // OnCommittingIDictionary is null.
                base.OnCommitting(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "OnCommitting");
            }
        }
        
        /// <summary>Sets the stub of Installer.Rollback(IDictionary savedState)</summary>
        public override void Rollback(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.Rollback;
                // Rollback is public and is reported with Installer as the declaring type, like
                // Commit.
                observer.Enter(typeof(Installer), currentMethod, savedState);
            }
            var handler = this.RollbackIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // The base Rollback runs only when CallBase is true and RollbackIDictionary is
                // null. Otherwise the behavior's VoidResult for Rollback decides the outcome.
                base.Rollback(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "Rollback");
            }
        }
        
        /// <summary>Sets the stub of Component.Site()</summary>
        public override System.ComponentModel.ISite Site
        {
            get
            {
                // The attachment step runs before the observer and the dispatch. On the first
                // read, a value provided by the behavior can become SiteGet, and this read then
                // takes the handler branch below.
                this.AttachBackingFieldToSite();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((object)observer != null)
                {
                    // True asks BindProperty for the get accessor, with ISite as the property type
                    // and Component as the declaring type.
                    FakesDelegates.Func<System.ComponentModel.ISite> currentMethod = (FakesDelegates.Func<System.ComponentModel.ISite>)StubRuntime.BindProperty(typeof(FakesDelegates.Func<System.ComponentModel.ISite>), this, typeof(Component), "Site", true, typeof(System.ComponentModel.ISite));
                    observer.Enter(typeof(Component), currentMethod);
                }
                var handler = this.SiteGet;
                if ((object)handler != null)
                {
                    return handler();
                }
                else if (this.CallBase)
                {
                    return base.Site;
                }
                else
                {
                    // Reached only when no holder was attached and CallBase is false, for example
                    // because the behavior's TryGetValue declined.
                    return ((IStub)this).InstanceBehavior.Result<StubCustomInstaller, System.ComponentModel.ISite>(this, "get_Site");
                }
            }
            set
            {
                // The setter also tries the attachment first. On a fresh stub whose behavior
                // supplies a value, Site = s is stored in the holder instead of being sent to the
                // behavior, and a later read returns s.
                this.AttachBackingFieldToSite();
                IStubObserver observer = ((IStubObservable)this).InstanceObserver;
                if ((object)observer != null)
                {
                    // False asks BindProperty for the set accessor, and the incoming value is
                    // passed to Enter along with the delegate.
                    FakesDelegates.Action<System.ComponentModel.ISite> currentMethod = (FakesDelegates.Action<System.ComponentModel.ISite>)StubRuntime.BindProperty(typeof(FakesDelegates.Action<System.ComponentModel.ISite>), this, typeof(Component), "Site", false, typeof(System.ComponentModel.ISite));
                    observer.Enter(typeof(Component), currentMethod, value);
                }
                var handler = this.SiteSetISite;
                if ((object)handler != null)
                {
                    handler(value);
                }
                else if (this.CallBase)
                {
                    // With CallBase true and no setter delegate, the value goes to the base
                    // Component Site property. AttachBackingFieldToSite never attaches in this
                    // case, because it requires CallBase to be false.
                    base.Site = value;
                }
                else
                {
                    ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "set_Site");
                }
            }
        }
        
        /// <summary>Sets the stub of Component.ToString()</summary>
        public override string ToString()
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                // The method group ToString is reported as declared on Component. The delegate
                // consulted below is the field named ToString01.
                FakesDelegates.Func<string> currentMethod = this.ToString;
                observer.Enter(typeof(Component), currentMethod);
            }
            var handler = this.ToString01;
            if ((object)handler != null)
            {
                return handler();
            }
            else if (this.CallBase)
            {
                return base.ToString();
            }
            else
            {
                // With no delegate and CallBase false, even ToString is answered by the behavior,
                // keyed by the name ToString.
                return ((IStub)this).InstanceBehavior.Result<StubCustomInstaller, string>(this, "ToString");
            }
        }
        
        /// <summary>Sets the stub of CustomInstaller.Uninstall(IDictionary savedState)</summary>
        public override void Uninstall(IDictionary savedState)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if ((object)observer != null)
            {
                FakesDelegates.Action<System.Collections.IDictionary> currentMethod = this.Uninstall;
                // Uninstall is overridden from CustomInstaller, so like Install it reports that
                // type to the observer.
                observer.Enter(typeof(CustomInstaller), currentMethod, savedState);
            }
            var handler = this.UninstallIDictionary;
            if ((object)handler != null)
            {
                handler(savedState);
            }
            else if (this.CallBase)
            {
                // base.Uninstall runs the real CustomInstaller uninstall code. It runs only when
                // UninstallIDictionary is null and CallBase is true.
                base.Uninstall(savedState);
            }
            else
            {
                ((IStub)this).InstanceBehavior.VoidResult<StubCustomInstaller>(this, "Uninstall");
            }
        }
    }
}
