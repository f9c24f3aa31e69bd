/*
 * Lets tests running under a Fakes shims context replace members of GenericGF with delegates. Each
 * write-only property pairs a member name and its exact signature with a delegate and hands both
 * to ShimRuntime. Instance-level properties bind to the single object held in Instance. The static
 * properties and those in AllInstances pass null, so their detours cover every GenericGF. The
 * Behavior setters decide what members without a delegate do, and nothing here reads a
 * registration back, so every setter takes effect only through the runtime while a shims context
 * is active.
 */
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Instances;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using System;
using System.Diagnostics;
namespace ZXing.Common.ReedSolomon.Fakes
{
    /// <summary>
    /// Shim class for ZXing.Common.ReedSolomon.GenericGF
    /// </summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de GenericGF")]
    [ShimClass(typeof(GenericGF))]
    public class ShimGenericGF : ShimBase<GenericGF>
    {
        public ShimGenericGF()
        {
        }
        /// <summary>
        /// Wraps an existing GenericGF, so the instance-level setters below detour only that
        /// object's calls and leave other instances on their normal code.
        /// </summary>
        public ShimGenericGF(GenericGF instance)
            : base(instance)
        {
        }
        public static void BehaveAsCurrent()
        {
            // CurrentProxy defers, at call time, to whatever ShimBehaviors.Current is, for every
            // GenericGF member that has no delegate of its own.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        public static void BehaveAsNotImplemented()
        {
            // Unshimmed members then throw instead of running real code, which surfaces calls a
            // test did not set up.
            Behavior = ShimBehaviors.NotImplemented;
        }
        public static IShimBehavior Behavior
        {
            set
            {
                // The behavior is attached to the type as a whole rather than to Instance, so it
                // reaches every GenericGF object, including ones created later.
                ShimBehaviors.AttachToType(typeof(GenericGF), value);
            }
        }
        public FakesDelegates.Func<int> GeneratorBaseGet
        {
            [ShimMethod("get_GeneratorBase", 20)]
            set
            {
                // Uncurrify turns the receiver-free delegate into one that takes the GenericGF as
                // its first argument, which is the shape ShimRuntime stores. Passing Instance
                // limits the detour to the bound object, and the trailing typeof(int) is the
                // getter's return type.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<GenericGF, int>(value), typeof(GenericGF), Instance, "get_GeneratorBase", typeof(int));
            }
        }
        public static FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", 40)]
            set
            {
                // Replaces the type initializer, which the runtime runs once per type, so the
                // delegate matters only if it is set before GenericGF is first initialized.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(GenericGF), ".cctor", typeof(void));
            }
        }
        public static FakesDelegates.Func<int, int, int> addOrSubtractInt32Int32
        {
            [ShimMethod("addOrSubtract", 40)]
            set
            {
                // Static member, so no instance is passed; the type list gives the return type
                // first and then both int parameters, which selects this exact signature.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(GenericGF), "addOrSubtract", typeof(int), typeof(int), typeof(int));
            }
        }
        public FakesDelegates.Action checkInit
        {
            [ShimMethod("checkInit", 36)]
            set
            {
                // A parameterless void method, so the signature list holds only typeof(void).
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<GenericGF>(value), typeof(GenericGF), Instance, "checkInit", typeof(void));
            }
        }
        public FakesDelegates.Func<int, int> expInt32
        {
            [ShimMethod("exp", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<GenericGF, int, int>(value), typeof(GenericGF), Instance, "exp", typeof(int), typeof(int));
            }
        }
        public static FakesDelegates.Action<GenericGF, int, int, int> ConstructorInt32Int32Int32
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // Constructor shims are static and receive the object under construction as their
                // first argument. The null instance makes this apply to every GenericGF built with
                // three int arguments while the shim is set.
                ShimRuntime.SetShimPublicInstance(value, typeof(GenericGF), null, ".ctor", typeof(void), typeof(int), typeof(int), typeof(int));
            }
        }
        public FakesDelegates.Action initialize
        {
            [ShimMethod("initialize", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<GenericGF>(value), typeof(GenericGF), Instance, "initialize", typeof(void));
            }
        }
        public FakesDelegates.Func<int, int> inverseInt32
        {
            [ShimMethod("inverse", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<GenericGF, int, int>(value), typeof(GenericGF), Instance, "inverse", typeof(int), typeof(int));
            }
        }
        public FakesDelegates.Func<int, int> logInt32
        {
            [ShimMethod("log", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<GenericGF, int, int>(value), typeof(GenericGF), Instance, "log", typeof(int), typeof(int));
            }
        }
        public FakesDelegates.Func<int, int, int> multiplyInt32Int32
        {
            [ShimMethod("multiply", 36)]
            set
            {
                // Three int types: the return value first, then the two operands, matching the
                // three-argument Uncurrify call.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<GenericGF, int, int, int>(value), typeof(GenericGF), Instance, "multiply", typeof(int), typeof(int), typeof(int));
            }
        }
        public FakesDelegates.Func<int> SizeGet
        {
            [ShimMethod("get_Size", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<GenericGF, int>(value), typeof(GenericGF), Instance, "get_Size", typeof(int));
            }
        }
        public FakesDelegates.Func<string> ToString
        {
            [ShimMethod("ToString", 20)]
            set
            {
                // Only this object's ToString is detoured; other GenericGF values keep their
                // normal text.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<GenericGF, string>(value), typeof(GenericGF), Instance, "ToString", typeof(string));
            }
        }
        /// <summary>
        /// Each setter here takes a delegate whose first parameter is the receiving GenericGF and
        /// passes null as the instance, so one delegate serves calls on every object rather than on
        /// a bound one.
        /// </summary>
        public static class AllInstances
        {
            public static FakesDelegates.Func<GenericGF, int> GeneratorBaseGet
            {
                [ShimMethod("get_GeneratorBase", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(GenericGF), null, "get_GeneratorBase", typeof(int));
                }
            }
            public static FakesDelegates.Action<GenericGF> checkInit
            {
                [ShimMethod("checkInit", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(GenericGF), null, "checkInit", typeof(void));
                }
            }
            public static FakesDelegates.Func<GenericGF, int, int> expInt32
            {
                [ShimMethod("exp", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(GenericGF), null, "exp", typeof(int), typeof(int));
                }
            }
            public static FakesDelegates.Action<GenericGF> initialize
            {
                [ShimMethod("initialize", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(GenericGF), null, "initialize", typeof(void));
                }
            }
            public static FakesDelegates.Func<GenericGF, int, int> inverseInt32
            {
                [ShimMethod("inverse", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(GenericGF), null, "inverse", typeof(int), typeof(int));
                }
            }
            public static FakesDelegates.Func<GenericGF, int, int> logInt32
            {
                [ShimMethod("log", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(GenericGF), null, "log", typeof(int), typeof(int));
                }
            }
            public static FakesDelegates.Func<GenericGF, int, int, int> multiplyInt32Int32
            {
                [ShimMethod("multiply", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(GenericGF), null, "multiply", typeof(int), typeof(int), typeof(int));
                }
            }
            public static FakesDelegates.Func<GenericGF, int> SizeGet
            {
                [ShimMethod("get_Size", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(GenericGF), null, "get_Size", typeof(int));
                }
            }
            public static FakesDelegates.Func<GenericGF, string> ToString01
            {
                [ShimMethod("ToString", 20)]
                set
                {
                    // Same target as the instance-level ToString property, but registered for all
                    // objects through a delegate that receives the GenericGF explicitly.
                    ShimRuntime.SetShimPublicInstance(value, typeof(GenericGF), null, "ToString", typeof(string));
                }
            }
        }
    }
}
