using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;

namespace MySql.Data.MySqlClient.Fakes
{
    /// <summary>
    /// Stub type of MySql.Data.MySqlClient.MySqlScriptEventArgs
    /// </summary>
    [DebuggerDisplay("Stub of MySqlScriptEventArgs")]
    [DebuggerNonUserCode]
    [StubClass(typeof(MySqlScriptEventArgs))]
    public class StubMySqlScriptEventArgs : MySqlScriptEventArgs, IStub<MySqlScriptEventArgs>, IStubObservable, IPartialStub
    {
        /// <summary>
        /// Gets or sets a value that indicates if the base method should be called instead of the fallback behavior
        /// </summary>
        public bool CallBase
        {
            set
            {
                // Only records whether base members run instead of the fallback behavior.
                this.___callBase = value;
            }
            get
            {
                return this.___callBase;
            }
        }

        public StubMySqlScriptEventArgs()
        {
            // Sole constructor; keeps the empty initialization hook in the same place as the other
            // stubs.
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
                // Falls back to the current global behavior when nothing is set, so null reverts
                // to the shared default.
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
                // Unset resolves to the current global observer; assigning null restores it rather
                // than disabling observation.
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
