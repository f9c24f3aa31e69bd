/*
 * Lets tests replace the constructors of ProductParsedResult and its ProductID and
 * NormalizedProductID accessors with delegates under Microsoft Fakes. Each property passes its
 * delegate to ShimRuntime with the member name and exact signature. Per-instance properties bind
 * to this.Instance, while the static constructor detours and the AllInstances properties pass null
 * and so reach every object of the type. Getters register through the public instance path,
 * whereas setters and constructors go through the non-public one.
 */
using System;
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing.Client.Result;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Test stubs for ProductParsedResult
    /// </summary>
    [ShimClass(typeof(ProductParsedResult))]
    [DebuggerDisplay("Shim de ProductParsedResult")]
    [DebuggerNonUserCode]
    public class ShimProductParsedResult : ShimBase<ProductParsedResult>
    {
        /// <summary>
        /// Takes no instance, so this.Instance comes from ShimBase's parameterless constructor. The
        /// ParsedResult and ResultParser shims offer only the wrapping form.
        /// </summary>
        public ShimProductParsedResult()
        {
        }

        /// <summary>
        /// Wraps an existing object, so the per-instance detours below affect it alone.
        /// </summary>
        public ShimProductParsedResult(ProductParsedResult instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Routes members that have no detour to ShimBehaviors.CurrentProxy, which means the
        /// behavior is resolved when each call happens.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }

        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Write-only and type-wide: it changes what every ProductParsedResult does for members
        /// without a detour, not just the wrapped one.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(ProductParsedResult), value);
            }
        }

        /// <summary>
        /// This is one of two constructor detours, told apart only by the type array: {string} here
        /// and {string, string} below. Each delegate receives the new object first.
        /// </summary>
        public static FakesDelegates.Action<ProductParsedResult, string> ConstructorString
        {
            [ShimMethod(".ctor", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(value, typeof(ProductParsedResult), null, ".ctor", typeof(void), new Type[] { typeof(string) });
            }
        }

        public static FakesDelegates.Action<ProductParsedResult, string, string> ConstructorStringString
        {
            [ShimMethod(".ctor", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(value, typeof(ProductParsedResult), null, ".ctor", typeof(void), new Type[] { typeof(string), typeof(string) });
            }
        }

        public FakesDelegates.Func<string> NormalizedProductIDGet
        {
            [ShimMethod("get_NormalizedProductID", 20)]
            set
            {
                // Uncurrify adds the receiver parameter that ShimRuntime expects for instance
                // members, then calls the given delegate without it.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ProductParsedResult, string>(value), typeof(ProductParsedResult), this.Instance, "get_NormalizedProductID", typeof(string), new Type[0]);
            }
        }

        public FakesDelegates.Action<string> NormalizedProductIDSetString
        {
            [ShimMethod("set_NormalizedProductID", 36)]
            set
            {
                // The setter detour's delegate receives only the new string value. It is
                // registered through the non-public instance path with string as its single
                // parameter.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<ProductParsedResult, string>(value), typeof(ProductParsedResult), this.Instance, "set_NormalizedProductID", typeof(void), new Type[] { typeof(string) });
            }
        }

        public FakesDelegates.Func<string> ProductIDGet
        {
            [ShimMethod("get_ProductID", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ProductParsedResult, string>(value), typeof(ProductParsedResult), this.Instance, "get_ProductID", typeof(string), new Type[0]);
            }
        }

        public FakesDelegates.Action<string> ProductIDSetString
        {
            [ShimMethod("set_ProductID", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<ProductParsedResult, string>(value), typeof(ProductParsedResult), this.Instance, "set_ProductID", typeof(void), new Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// A null instance in each call below means the detour covers every ProductParsedResult,
        /// and each delegate gets the target object as its first argument.
        /// </summary>
        public static class AllInstances
        {
            public static FakesDelegates.Func<ProductParsedResult, string> NormalizedProductIDGet
            {
                [ShimMethod("get_NormalizedProductID", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ProductParsedResult), null, "get_NormalizedProductID", typeof(string), new Type[0]);
                }
            }

            public static FakesDelegates.Action<ProductParsedResult, string> NormalizedProductIDSetString
            {
                [ShimMethod("set_NormalizedProductID", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(ProductParsedResult), null, "set_NormalizedProductID", typeof(void), new Type[] { typeof(string) });
                }
            }

            public static FakesDelegates.Func<ProductParsedResult, string> ProductIDGet
            {
                [ShimMethod("get_ProductID", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ProductParsedResult), null, "get_ProductID", typeof(string), new Type[0]);
                }
            }

            public static FakesDelegates.Action<ProductParsedResult, string> ProductIDSetString
            {
                [ShimMethod("set_ProductID", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(ProductParsedResult), null, "set_ProductID", typeof(void), new Type[] { typeof(string) });
                }
            }
        }
    }
}
