// STAND-IN for Microsoft.QualityTools.Testing.Fakes (Visual Studio Fakes), which no registry serves.
// Written from the generated shims and stubs of MySql.Data.Fakes and zxing.Fakes, with only the
// members they use. It does NOT detour the real library: a shim setter only keeps the delegate it is given,
// inside the open ShimsContext, under its member key (type, instance, name, return type, parameter types,
// static or instance, public or not); calls to MySql.Data or ZXing.Net still run the real code.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Runtime.Serialization;

namespace Microsoft.QualityTools.Testing.Fakes
{
    // The scope shims live in: set inside it, dropped when it is disposed.
    public sealed class ShimsContext : IDisposable
    {
        [ThreadStatic]
        private static ShimsContext current;

        private readonly ShimsContext previous;
        internal readonly List<Shims.ShimRegistration> Registrations = new List<Shims.ShimRegistration>();
        internal readonly Dictionary<Type, Shims.IShimBehavior> Behaviors = new Dictionary<Type, Shims.IShimBehavior>();

        private ShimsContext(ShimsContext previous)
        {
            this.previous = previous;
        }

        public static IDisposable Create()
        {
            current = new ShimsContext(current);
            return current;
        }

        internal static ShimsContext Current
        {
            get
            {
                if (current == null)
                {
                    throw new InvalidOperationException("Shims can only be set inside a ShimsContext (ShimsContext.Create()).");
                }
                return current;
            }
        }

        internal static ShimsContext CurrentOrNull
        {
            get { return current; }
        }

        public void Dispose()
        {
            if (current == this)
            {
                current = previous;
            }
        }
    }
}

namespace Microsoft.QualityTools.Testing.Fakes.Shims
{
    [Flags]
    public enum ShimFlags
    {
        Instance = 4,
        Static = 8,
        Public = 16,
        NonPublic = 32
    }

    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Struct)]
    public sealed class ShimClassAttribute : Attribute
    {
        public ShimClassAttribute(Type shimmedType)
        {
            ShimmedType = shimmedType;
        }

        public Type ShimmedType { get; private set; }
    }

    [AttributeUsage(AttributeTargets.Method | AttributeTargets.Property)]
    public sealed class ShimMethodAttribute : Attribute
    {
        public ShimMethodAttribute(string name, int flags)
            : this(name, (BindingFlags)flags)
        {
        }

        public ShimMethodAttribute(string name, ShimFlags flags)
            : this(name, (BindingFlags)flags)
        {
        }

        public ShimMethodAttribute(string name, BindingFlags flags)
        {
            Name = name;
            Flags = flags;
        }

        public string Name { get; private set; }
        public BindingFlags Flags { get; private set; }
    }

    // One delegate kept by ShimRuntime, with the member it was set for.
    public sealed class ShimRegistration
    {
        internal ShimRegistration(Delegate shim, Type type, object instance, string name, BindingFlags flags,
            Type[] genericArguments, Type returnType, Type[] parameterTypes)
        {
            Shim = shim;
            Type = type;
            Instance = instance;
            Name = name;
            Flags = flags;
            GenericArguments = genericArguments ?? Type.EmptyTypes;
            ReturnType = returnType;
            ParameterTypes = parameterTypes ?? Type.EmptyTypes;
        }

        public Delegate Shim { get; private set; }
        public Type Type { get; private set; }
        // null: every instance (constructors, AllInstances, statics).
        public object Instance { get; private set; }
        public string Name { get; private set; }
        public BindingFlags Flags { get; private set; }
        public Type[] GenericArguments { get; private set; }
        public Type ReturnType { get; private set; }
        public Type[] ParameterTypes { get; private set; }

        internal bool SameMember(ShimRegistration other)
        {
            return Type == other.Type && ReferenceEquals(Instance, other.Instance) && Name == other.Name
                && (Flags & BindingFlags.Static) == (other.Flags & BindingFlags.Static) && ReturnType == other.ReturnType
                && ParameterTypes.SequenceEqual(other.ParameterTypes) && GenericArguments.SequenceEqual(other.GenericArguments);
        }
    }

    public static class ShimRuntime
    {
        public static void SetShimPublicInstance(Delegate shim, Type type, object instance, string name, Type returnType, params Type[] parameterTypes)
        {
            Set(new ShimRegistration(shim, type, instance, name, BindingFlags.Public | BindingFlags.Instance, null, returnType, parameterTypes));
        }

        public static void SetShimNonPublicInstance(Delegate shim, Type type, object instance, string name, Type returnType, params Type[] parameterTypes)
        {
            Set(new ShimRegistration(shim, type, instance, name, BindingFlags.NonPublic | BindingFlags.Instance, null, returnType, parameterTypes));
        }

        public static void SetShimPublicStatic(Delegate shim, Type type, string name, Type returnType, params Type[] parameterTypes)
        {
            Set(new ShimRegistration(shim, type, null, name, BindingFlags.Public | BindingFlags.Static, null, returnType, parameterTypes));
        }

        public static void SetShimNonPublicStatic(Delegate shim, Type type, string name, Type returnType, params Type[] parameterTypes)
        {
            Set(new ShimRegistration(shim, type, null, name, BindingFlags.NonPublic | BindingFlags.Static, null, returnType, parameterTypes));
        }

        public static void SetGenericShimPublicStatic(Delegate shim, Type type, string name, Type[] genericArguments, Type returnType, Type[] parameterTypes)
        {
            Set(new ShimRegistration(shim, type, null, name, BindingFlags.Public | BindingFlags.Static, genericArguments, returnType, parameterTypes));
        }

        // Routes the TInterface members of the shimmed instance to target: each member the instance's
        // type implements for TInterface gets a delegate (receiver first) that calls target.
        public static void Bind<TShimmed, TShim, TInterface>(TShim shim, TInterface target)
            where TShim : ShimBase<TShimmed>
        {
            if (shim == null) throw new ArgumentNullException("shim");
            if (target == null) throw new ArgumentNullException("target");
            InterfaceMapping map = typeof(TShimmed).GetInterfaceMap(typeof(TInterface));
            for (int i = 0; i < map.InterfaceMethods.Length; i++)
            {
                MethodInfo interfaceMethod = map.InterfaceMethods[i];
                MethodInfo implementation = map.TargetMethods[i];
                if (interfaceMethod.IsGenericMethodDefinition) continue;
                var parameters = interfaceMethod.GetParameters().Select(p => Expression.Parameter(p.ParameterType, p.Name)).ToList();
                var all = new List<ParameterExpression> { Expression.Parameter(typeof(TShimmed), "instance") };
                all.AddRange(parameters);
                Delegate call = Expression.Lambda(Expression.Call(Expression.Constant(target, typeof(TInterface)), interfaceMethod, parameters), all).Compile();
                BindingFlags flags = BindingFlags.Instance | (implementation.IsPublic ? BindingFlags.Public : BindingFlags.NonPublic);
                Set(new ShimRegistration(call, typeof(TShimmed), shim.Instance, implementation.Name, flags, null,
                    implementation.ReturnType, implementation.GetParameters().Select(p => p.ParameterType).ToArray()));
            }
        }

        // The delegates kept in the open ShimsContext (empty outside one).
        public static ReadOnlyCollection<ShimRegistration> Registrations
        {
            get
            {
                ShimsContext context = ShimsContext.CurrentOrNull;
                return (context == null ? new List<ShimRegistration>() : context.Registrations).AsReadOnly();
            }
        }

        private static void Set(ShimRegistration registration)
        {
            List<ShimRegistration> registrations = ShimsContext.Current.Registrations;
            registrations.RemoveAll(r => r.SameMember(registration));
            if (registration.Shim != null)
            {
                registrations.Add(registration);
            }
        }
    }

    // What members without a shim of their own do; only named here, since nothing is detoured.
    public interface IShimBehavior
    {
    }

    public static class ShimBehaviors
    {
        public static readonly IShimBehavior CurrentProxy = new NamedShimBehavior("CurrentProxy");
        public static readonly IShimBehavior NotImplemented = new NamedShimBehavior("NotImplemented");

        public static void AttachToType(Type type, IShimBehavior behavior)
        {
            if (type == null) throw new ArgumentNullException("type");
            ShimsContext.Current.Behaviors[type] = behavior;
        }

        // The behaviour attached to type in the open ShimsContext, or null.
        public static IShimBehavior AttachedTo(Type type)
        {
            ShimsContext context = ShimsContext.CurrentOrNull;
            IShimBehavior behavior;
            return context != null && context.Behaviors.TryGetValue(type, out behavior) ? behavior : null;
        }

        private sealed class NamedShimBehavior : IShimBehavior
        {
            private readonly string name;

            public NamedShimBehavior(string name)
            {
                this.name = name;
            }

            public override string ToString()
            {
                return name;
            }
        }
    }

    // Base of the shims of static classes and structs.
    public abstract class ShimBase
    {
        protected ShimBase(Type shimmedType)
        {
            ShimmedType = shimmedType;
        }

        public Type ShimmedType { get; private set; }
    }

    // Base of the shims of classes: Instance is the object the per-instance shims are set for. Without
    // one, an uninitialized object of T is made (none for an abstract T: its shims then apply to all).
    public abstract class ShimBase<T>
    {
        protected ShimBase()
            : this(NewInstance())
        {
        }

        protected ShimBase(T instance)
        {
            Instance = instance;
        }

        public T Instance { get; private set; }

        private static T NewInstance()
        {
            Type type = typeof(T);
            if (type.IsAbstract || type.IsInterface)
            {
                return default(T);
            }
            return (T)FormatterServices.GetUninitializedObject(type);
        }
    }
}
