using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using System;
using Microsoft.QualityTools.Testing.Fakes;

namespace ZXing.Datamatrix.Encoder.Fakes
{
    /// <summary>Stub for DefaultPlacement</summary>
    [StubClass(typeof(DefaultPlacement))]
    [DebuggerDisplay("Stub of DefaultPlacement")]
    [DebuggerNonUserCode]
    public class StubDefaultPlacement : DefaultPlacement, IStub<DefaultPlacement>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>Whether the stub should call the base type or not.</summary>
        private Boolean ___callBase = false;

        /// <summary>Whether the stub should call the base type or not.</summary>
        public Boolean CallBase
        {
            get
            {
                // Defaults to false, so without a setting the stub never reaches the real
                // DefaultPlacement code through CallBase.
                return ___callBase;
            }
            set
            {
                ___callBase = value;
            }
        }

        /// <summary>Behavior of the stub.</summary>
        private IStubBehavior ___instanceBehavior;

        /// <summary>Observer of the stub.</summary>
        private IStubObserver ___instanceObserver;

        /// <summary>Behavior of the stub.</summary>
        public IStubBehavior InstanceBehavior
        {
            get
            {
                // When nothing was set on this stub, GetValueOrCurrent falls back to the current
                // global behaviour, so an unset field does not mean "no behaviour".
                return StubBehaviors.GetValueOrCurrent(___instanceBehavior);
            }
            set
            {
                ___instanceBehavior = value;
            }
        }

        /// <summary>Observer of the stub.</summary>
        public IStubObserver InstanceObserver
        {
            get
            {
                // The same fallback applies here: an unset observer yields the current global
                // observer, which may itself be null.
                return StubObservers.GetValueOrCurrent(___instanceObserver);
            }
            set
            {
                ___instanceObserver = value;
            }
        }

        /// <summary>Initializes a new instance of the Stub class.</summary>
        public StubDefaultPlacement(String codewords, Int32 numcols, Int32 numrows) : base(codewords, numcols, numrows)
        {
            // The base constructor has run with codewords, numcols and numrows before
            // InitializeStub is called.
            InitializeStub();
        }

        /// <summary>Initializes the members of the Stub class.</summary>
        private void InitializeStub()
        {
        }
    }
}
