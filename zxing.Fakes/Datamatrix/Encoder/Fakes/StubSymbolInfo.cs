using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using System;
using Microsoft.QualityTools.Testing.Fakes;

namespace ZXing.Datamatrix.Encoder.Fakes
{
    /// <summary>Stub for SymbolInfo</summary>
    [StubClass(typeof(SymbolInfo))]
    [DebuggerDisplay("Stub of SymbolInfo")]
    [DebuggerNonUserCode]
    public class StubSymbolInfo : SymbolInfo, IStub<SymbolInfo>, IStub, IStubObservable, IPartialStub
    {
        /// <summary>Sets an implementation of <see cref="SymbolInfo.getDataLengthForInterleavedBlock(int)" /> in the stub.</summary>
        public FakesDelegates.Func<Int32, Int32> GetDataLengthForInterleavedBlockInt32;

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getInterleavedBlockCount()" /> in the stub.</summary>
        public FakesDelegates.Func<Int32> GetInterleavedBlockCount;

        /// <summary>Sets an implementation of <see cref="SymbolInfo.ToString()" /> in the stub.</summary>
        public FakesDelegates.Func<String> ToString01;

        /// <summary>Whether the stub should call the base type or not.</summary>
        private Boolean ___callBase = false;

        /// <summary>Whether the stub should call the base type or not.</summary>
        public Boolean CallBase
        {
            get
            {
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
                return StubObservers.GetValueOrCurrent(___instanceObserver);
            }
            set
            {
                ___instanceObserver = value;
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.ToString()" />.</summary>
        /// <returns>Returns the value returned by the associated action, if any.</returns>
        public override String ToString()
        {
            // The observer is told about every call first, even when a delegate or the base class
            // ends up answering.
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                // This method group binds to this override, so the observer records the stub's own
                // method.
                FakesDelegates.Func<String> currentMethod = this.ToString;
                observer.Enter(typeof(SymbolInfo), currentMethod);
            }
            // Copied to a local so that the null check and the call use the same delegate even if
            // the field is reassigned in between.
            var func = ToString01;
            if (func != null)
            {
                // A set delegate always wins, even when CallBase is true.
                return func();
            }
            if (___callBase)
            {
                return base.ToString();
            }
            // With no delegate and CallBase false, the instance behaviour, or the current default
            // when none is set, produces the result.
            return ((IStub)this).InstanceBehavior.Result<StubSymbolInfo, String>(this, "ToString");
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getDataLengthForInterleavedBlock(int)" />.</summary>
        /// <returns>Returns the value returned by the associated action, if any.</returns>
        public override Int32 getDataLengthForInterleavedBlock(Int32 index)
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                FakesDelegates.Func<Int32, Int32> currentMethod = this.getDataLengthForInterleavedBlock;
                // The index is boxed to Object so the observer receives the argument that was
                // passed.
                observer.Enter(typeof(SymbolInfo), currentMethod, (Object)index);
            }
            var func = GetDataLengthForInterleavedBlockInt32;
            if (func != null)
            {
                return func(index);
            }
            if (___callBase)
            {
                return base.getDataLengthForInterleavedBlock(index);
            }
            // Only reached when neither a delegate nor CallBase answered.
            return ((IStub)this).InstanceBehavior.Result<StubSymbolInfo, Int32>(this, "getDataLengthForInterleavedBlock");
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getInterleavedBlockCount()" />.</summary>
        /// <returns>Returns the value returned by the associated action, if any.</returns>
        public override Int32 getInterleavedBlockCount()
        {
            IStubObserver observer = ((IStubObservable)this).InstanceObserver;
            if (observer != null)
            {
                FakesDelegates.Func<Int32> currentMethod = this.getInterleavedBlockCount;
                observer.Enter(typeof(SymbolInfo), currentMethod);
            }
            var func = GetInterleavedBlockCount;
            if (func != null)
            {
                return func();
            }
            if (___callBase)
            {
                return base.getInterleavedBlockCount();
            }
            return ((IStub)this).InstanceBehavior.Result<StubSymbolInfo, Int32>(this, "getInterleavedBlockCount");
        }

        /// <summary>Initializes a new instance of the Stub class.</summary>
        public StubSymbolInfo(Boolean rectangular, Int32 dataCapacity, Int32 errorCodewords, Int32 matrixWidth, Int32 matrixHeight, Int32 dataRegions) : base(rectangular, dataCapacity, errorCodewords, matrixWidth, matrixHeight, dataRegions)
        {
            // Forwards to the public six-parameter SymbolInfo constructor. The base constructor
            // runs before InitializeStub.
            InitializeStub();
        }

        /// <summary>Initializes the members of the Stub class.</summary>
        private void InitializeStub()
        {
        }
    }
}
