using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;

namespace MySql.Data.MySqlClient.Fakes
{
    /// <summary>
    /// Stub type of MySql.Data.MySqlClient.MySqlInfoMessageEventArgs
    /// </summary>
    [DebuggerDisplay("Stub of MySqlInfoMessageEventArgs")]
    [DebuggerNonUserCode]
    [StubClass(typeof(MySqlInfoMessageEventArgs))]
    public class StubMySqlInfoMessageEventArgs : MySqlInfoMessageEventArgs, IStub<MySqlInfoMessageEventArgs>, IStubObservable, IPartialStub
    {
        /// <summary>
        /// Gets or sets a value that indicates if the base method should be called instead of the fallback behavior
        /// </summary>
        public bool CallBase
        {
            set
            {
                // Only stores the flag; it has effect solely where a stubbed member consults it,
                // and this class declares none of its own.
                this.___callBase = value;
            }
            get
            {
                return this.___callBase;
            }
        }

        public StubMySqlInfoMessageEventArgs()
        {
            // Called from the only constructor; the hook is empty but keeps construction uniform
            // with the other stubs.
            this.InitializeStub();
        }

        private void InitializeStub()
        {
        }

        private bool ___callBase;

        /// <summary>
        /// Gets or sets the stub behavior.
        /// </summary>
        /// <value>The stub behavior.</value>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // A null field is never returned here: StubBehaviors.GetValueOrCurrent falls back
                // to the current global behavior, so clearing this reverts to the shared default
                // rather than disabling stubbing.
                return StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
            }
            set
            {
                this.___instanceBehavior = value;
            }
        }
        private IStubBehavior ___instanceBehavior;

        /// <summary>
        /// Gets or sets the stub observer.
        /// </summary>
        /// <value>The stub observer.</value>
        public IStubObserver InstanceObserver
        {
            get
            {
                // Same fallback as the behavior getter: an unset observer yields the current
                // global observer, so setting null restores the shared one.
                return StubObservers.GetValueOrCurrent(this.___instanceObserver);
            }
            set
            {
                this.___instanceObserver = value;
            }
        }
        private IStubObserver ___instanceObserver;
    }
}
