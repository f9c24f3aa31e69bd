using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;

namespace MySql.Data.MySqlClient.Fakes
{
    /// <summary>
    /// Stub type of MySql.Data.MySqlClient.MySqlScriptErrorEventArgs
    /// </summary>
    [DebuggerDisplay("Stub of MySqlScriptErrorEventArgs")]
    [DebuggerNonUserCode]
    [StubClass(typeof(MySqlScriptErrorEventArgs))]
    public class StubMySqlScriptErrorEventArgs : MySqlScriptErrorEventArgs, IStub<MySqlScriptErrorEventArgs>, IStubObservable, IPartialStub
    {
        /// <summary>
        /// Gets or sets a value that indicates if the base method should be called instead of the fallback behavior
        /// </summary>
        public bool CallBase
        {
            set
            {
                // Only stored; consulted by stubbed members deciding whether to run the base
                // implementation.
                this.___callBase = value;
            }
            get
            {
                return this.___callBase;
            }
        }

        public StubMySqlScriptErrorEventArgs(Exception exception)
            : base(exception)
        {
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
                // GetValueOrCurrent substitutes the current global behavior while the field is
                // unset, so null here means the shared default.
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
                // An unset observer falls back to the current global observer; clearing it
                // restores that default.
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
