// STAND-IN for Microsoft.QualityTools.Testing.Fakes (see Shims.cs): the stub side. A generated stub calls
// its delegate field when set, else the base (CallBase), else its behaviour: DefaultValue answers
// default values, NotImplemented (the default) throws StubNotImplementedException.
using System;
using System.Reflection;

namespace Microsoft.QualityTools.Testing.Fakes.Stubs
{
    public interface IStub
    {
        IStubBehavior InstanceBehavior { get; }
    }

    public interface IStub<TStubbed> : IStub
    {
    }

    public interface IStubObservable
    {
        IStubObserver InstanceObserver { get; }
    }

    public interface IPartialStub
    {
    }

    public interface IStubBehavior
    {
        TResult Result<TStub, TResult>(TStub target, string name);
        void VoidResult<TStub>(TStub target, string name);
        bool TryGetValue<TValue>(object name, out TValue value);
    }

    public interface IStubObserver
    {
        void Enter(Type stubbedType, Delegate stubCall);
        void Enter(Type stubbedType, Delegate stubCall, object arg1);
        void Enter(Type stubbedType, Delegate stubCall, object arg1, object arg2);
        void Enter(Type stubbedType, Delegate stubCall, object arg1, object arg2, object arg3);
        void Enter(Type stubbedType, Delegate stubCall, params object[] args);
    }

    public class StubNotImplementedException : NotImplementedException
    {
        public StubNotImplementedException(Type stubType, string memberName)
            : base("Stub " + stubType.FullName + " has no behaviour for " + memberName + ".")
        {
        }
    }

    public static class StubBehaviors
    {
        public static readonly IStubBehavior DefaultValue = new DefaultValueStubBehavior();
        public static readonly IStubBehavior NotImplemented = new NotImplementedStubBehavior();
        private static IStubBehavior current = NotImplemented;

        public static IStubBehavior Current
        {
            get { return current; }
            set { current = value ?? NotImplemented; }
        }

        public static IStubBehavior GetValueOrCurrent(IStubBehavior behavior)
        {
            return behavior ?? Current;
        }

        private sealed class DefaultValueStubBehavior : IStubBehavior
        {
            public TResult Result<TStub, TResult>(TStub target, string name)
            {
                return default(TResult);
            }

            public void VoidResult<TStub>(TStub target, string name)
            {
            }

            public bool TryGetValue<TValue>(object name, out TValue value)
            {
                value = default(TValue);
                return true;
            }
        }

        private sealed class NotImplementedStubBehavior : IStubBehavior
        {
            public TResult Result<TStub, TResult>(TStub target, string name)
            {
                throw new StubNotImplementedException(typeof(TStub), name);
            }

            public void VoidResult<TStub>(TStub target, string name)
            {
                throw new StubNotImplementedException(typeof(TStub), name);
            }

            public bool TryGetValue<TValue>(object name, out TValue value)
            {
                value = default(TValue);
                return false;
            }
        }
    }

    public static class StubObservers
    {
        public static IStubObserver Current { get; set; }

        public static IStubObserver GetValueOrCurrent(IStubObserver observer)
        {
            return observer ?? Current;
        }
    }

    public static class StubRuntime
    {
        // A delegate of delegateType bound to target's getter or setter of declaringType.name.
        public static Delegate BindProperty(Type delegateType, object target, Type declaringType, string name, bool getter, Type propertyType)
        {
            PropertyInfo property = declaringType.GetProperty(name, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic,
                null, propertyType, Type.EmptyTypes, null);
            MethodInfo accessor = getter ? property.GetGetMethod(true) : property.GetSetMethod(true);
            return Delegate.CreateDelegate(delegateType, target, accessor);
        }
    }

    // The backing field a stub attaches to a property.
    public class StubValueHolder<T>
    {
        private T value;

        public StubValueHolder(T value)
        {
            this.value = value;
        }

        public FakesDelegates.Func<T> GetGetter()
        {
            return () => value;
        }

        public FakesDelegates.Action<T> GetSetter()
        {
            return v => value = v;
        }
    }

    // Base of the stubs of interfaces.
    public abstract class StubBase<TStubbed> : IStub<TStubbed>, IStub, IStubObservable
    {
        private IStubBehavior instanceBehavior;
        private IStubObserver instanceObserver;

        public IStubBehavior InstanceBehavior
        {
            get { return StubBehaviors.GetValueOrCurrent(instanceBehavior); }
            set { instanceBehavior = value; }
        }

        public IStubObserver InstanceObserver
        {
            get { return StubObservers.GetValueOrCurrent(instanceObserver); }
            set { instanceObserver = value; }
        }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public sealed class StubClassAttribute : Attribute
    {
        public StubClassAttribute(Type stubbedType)
        {
            StubbedType = stubbedType;
        }

        public Type StubbedType { get; private set; }
    }
}
