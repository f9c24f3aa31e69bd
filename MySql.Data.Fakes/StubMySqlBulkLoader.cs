namespace MySql.Data.MySqlClient.Fakes
{
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Stub type of MySql.Data.MySqlClient.MySqlBulkLoader </summary>
    [StubClass(typeof(MySqlBulkLoader))]
    [DebuggerDisplay("Stub of MySqlBulkLoader")]
    [DebuggerNonUserCode()]
    public class StubMySqlBulkLoader : MySqlBulkLoader, IStub<MySqlBulkLoader>, IStub, IStubObservable, IPartialStub
    {
        
        /// <summary>Gets or sets a value indicating if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase
        {
            get
            {
                // There are no delegate fields on this stub, so CallBase has no effect in the code
                // shown here.
                return ___callBase;
            }
            set
            {
                ___callBase = value;
            }
        }
        
        bool ___callBase;
        
        /// <summary>Initializes a new instance of type StubMySqlBulkLoader</summary>
        public StubMySqlBulkLoader(MySql.Data.MySqlClient.MySqlConnection connection)
                : 
                base(connection)
        {
            // The connection goes to the MySqlBulkLoader constructor before this runs; nothing
            // else is set up.
            this.InitializeStub();
        }
        
        private void InitializeStub()
        {
        }
        
        /// <summary>Gets or sets a value indicating whether the instance behavior is equal to the behavior of the container, or a derivation of the specified behavior.</summary>
        /// <returns>true if the instance behavior is equal to container; otherwise, false.</returns>
        /// <remarks>The container holds the default stub behavior and successive behaviors if the stub constructor with instance name is used.</remarks>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // With none set, the current default behavior is used.
                return StubBehaviors.GetValueOrCurrent(___instanceBehavior);
            }
            set
            {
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
                // With none set, the current global observer is used.
                return StubObservers.GetValueOrCurrent(___instanceObserver);
            }
            set
            {
                ___instanceObserver = value;
            }
        }
        
        IStubObserver ___instanceObserver;
    }
}
