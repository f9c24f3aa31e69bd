namespace MySql.Data.MySqlClient.Fakes
{
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>Stub type of MySql.Data.MySqlClient.MySqlError </summary>
    [StubClass(typeof(MySqlError))]
    [DebuggerDisplay("Stub of MySqlError")]
    [DebuggerNonUserCode()]
    public class StubMySqlError : MySqlError, IStub<MySqlError>, IStub, IStubObservable, IPartialStub
    {
        
        /// <summary>Gets or sets a value indicating if the base method should be called instead of the fallback behavior</summary>
        public bool CallBase
        {
            get
            {
                // No members are overridden here, so CallBase changes nothing in the code shown.
                return ___callBase;
            }
            set
            {
                ___callBase = value;
            }
        }
        
        bool ___callBase;
        
        /// <summary>Initializes a new instance of type StubMySqlError</summary>
        public StubMySqlError(string level, int code, string message)
                : 
                base(level, code, message)
        {
            // level, code and message go to the MySqlError constructor unchanged.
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
