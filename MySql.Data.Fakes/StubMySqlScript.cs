using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Stubs;

namespace MySql.Data.MySqlClient.Fakes
{
    /// <summary>
    /// Stub type of MySql.Data.MySqlClient.MySqlScript
    /// </summary>
    [DebuggerDisplay("Stub of MySqlScript")]
    [DebuggerNonUserCode]
    [StubClass(typeof(MySqlScript))]
    public class StubMySqlScript : MySqlScript, IStub<MySqlScript>, IStubObservable, IPartialStub
    {
        /// <summary>
        /// Gets or sets a value that indicates if the base method should be called instead of the fallback behavior
        /// </summary>
        public bool CallBase
        {
            set
            {
                // Only records the choice; it decides between base and fallback for stubbed
                // members that read it.
                this.___callBase = value;
            }
            get
            {
                return this.___callBase;
            }
        }

        public StubMySqlScript()
        {
            // Every constructor ends with this call, so any setup added to the hook runs however
            // the stub is built.
            this.InitializeStub();
        }
        public StubMySqlScript(MySqlConnection connection)
            : base(connection)
        {
            this.InitializeStub();
        }
        public StubMySqlScript(string query)
            : base(query)
        {
            this.InitializeStub();
        }
        public StubMySqlScript(MySqlConnection connection, string query)
            : base(connection, query)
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
                // An unset behavior resolves to the current global behavior; assigning null
                // reverts to that shared default rather than removing behavior.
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
                // An unset observer resolves to the current global observer, so assigning null
                // restores the shared default instead of turning observation off.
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
