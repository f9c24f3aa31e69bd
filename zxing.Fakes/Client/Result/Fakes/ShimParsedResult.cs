/*
 * Lets tests running under Microsoft Fakes replace members of ParsedResult with delegates. Each
 * settable property hands its delegate to ShimRuntime along with a member name, a return type and
 * the parameter types, which together pick out the exact method to detour. Instance-level
 * properties pass this.Instance, so only the wrapped object is affected. The static properties and
 * those in AllInstances pass null or use static registration, so they reach every ParsedResult.
 * Detours take effect only while a ShimsContext is open, and the Behavior setter decides what
 * members without a detour do.
 */
using System;
using System.Diagnostics;
using System.Text;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing.Client.Result;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Test stubs for ParsedResult
    /// </summary>
    [ShimClass(typeof(ParsedResult))]
    [DebuggerDisplay("Shim de ParsedResult")]
    [DebuggerNonUserCode]
    public class ShimParsedResult : ShimBase<ParsedResult>
    {
        /// <summary>
        /// Wraps an existing ParsedResult, so the instance-level properties below detour that one
        /// object only.
        /// </summary>
        public ShimParsedResult(ParsedResult instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Members with no detour defer to ShimBehaviors.CurrentProxy, so they follow whatever shim
        /// behavior is current at the moment of the call.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// After this, calling a ParsedResult member that has no detour throws
        /// ShimNotImplementedException instead of running the real code.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Write-only; the behavior is attached to the whole type, not just to the instance this
        /// shim wraps.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(ParsedResult), value);
            }
        }

        /// <summary>
        /// Static because a constructor detour must be in place before any object exists. The
        /// delegate receives the object under construction first, then the ParsedResultType
        /// argument, and it is registered through the non-public instance path.
        /// </summary>
        public static FakesDelegates.Action<ParsedResult, ParsedResultType> ConstructorParsedResultType
        {
            [ShimMethod(".ctor", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(value, typeof(ParsedResult), null, ".ctor", typeof(void), new Type[] { typeof(ParsedResultType) });
            }
        }

        public FakesDelegates.Func<string> DisplayResultGet
        {
            [ShimMethod("get_DisplayResult", 20)]
            set
            {
                // Uncurrify turns the parameterless delegate into one that also takes the
                // ParsedResult, which is the shape ShimRuntime expects for instance members. That
                // extra receiver argument is not passed on to the given delegate.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ParsedResult, string>(value), typeof(ParsedResult), this.Instance, "get_DisplayResult", typeof(string), new Type[0]);
            }
        }

        public FakesDelegates.Func<object, bool> EqualsObject
        {
            [ShimMethod("Equals", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ParsedResult, object, bool>(value), typeof(ParsedResult), this.Instance, "Equals", typeof(bool), new Type[] { typeof(object) });
            }
        }

        /// <summary>
        /// Declared new so it hides object.GetHashCode on the shim. The delegate replaces
        /// ParsedResult's GetHashCode for the wrapped instance only.
        /// </summary>
        public new FakesDelegates.Func<int> GetHashCode
        {
            [ShimMethod("GetHashCode", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ParsedResult, int>(value), typeof(ParsedResult), this.Instance, "GetHashCode", typeof(int), new Type[0]);
            }
        }

        public new FakesDelegates.Func<string> ToString
        {
            [ShimMethod("ToString", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ParsedResult, string>(value), typeof(ParsedResult), this.Instance, "ToString", typeof(string), new Type[0]);
            }
        }

        public FakesDelegates.Func<ParsedResultType> TypeGet
        {
            [ShimMethod("get_Type", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ParsedResult, ParsedResultType>(value), typeof(ParsedResult), this.Instance, "get_Type", typeof(ParsedResultType), new Type[0]);
            }
        }

        /// <summary>
        /// Unlike the getter, the setter of Type goes through the non-public instance path, with
        /// ParsedResultType as its only parameter type.
        /// </summary>
        public FakesDelegates.Action<ParsedResultType> TypeSetParsedResultType
        {
            [ShimMethod("set_Type", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<ParsedResult, ParsedResultType>(value), typeof(ParsedResult), this.Instance, "set_Type", typeof(void), new Type[] { typeof(ParsedResultType) });
            }
        }

        /// <summary>
        /// Two overloads named maybeAppend exist, and only the parameter type array tells them
        /// apart: string[] built with MakeArrayType here, a single string in the next property.
        /// </summary>
        public static FakesDelegates.Action<string[], StringBuilder> maybeAppendStringArrayStringBuilder
        {
            [ShimMethod("maybeAppend", 24)]
            set
            {
                ShimRuntime.SetShimPublicStatic(value, typeof(ParsedResult), "maybeAppend", typeof(void), new Type[] { typeof(string).MakeArrayType(), typeof(StringBuilder) });
            }
        }

        public static FakesDelegates.Action<string, StringBuilder> maybeAppendStringStringBuilder
        {
            [ShimMethod("maybeAppend", 24)]
            set
            {
                ShimRuntime.SetShimPublicStatic(value, typeof(ParsedResult), "maybeAppend", typeof(void), new Type[] { typeof(string), typeof(StringBuilder) });
            }
        }

        /// <summary>
        /// These are the same detours as above, but with a null instance, so they apply to every
        /// ParsedResult; each delegate receives the target object as its first argument.
        /// </summary>
        public static class AllInstances
        {
            public static FakesDelegates.Func<ParsedResult, string> DisplayResultGet
            {
                [ShimMethod("get_DisplayResult", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ParsedResult), null, "get_DisplayResult", typeof(string), new Type[0]);
                }
            }

            public static FakesDelegates.Func<ParsedResult, object, bool> EqualsObject
            {
                [ShimMethod("Equals", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ParsedResult), null, "Equals", typeof(bool), new Type[] { typeof(object) });
                }
            }

            /// <summary>
            /// Despite the 01 suffix, this still targets GetHashCode with no parameters and an int
            /// return type.
            /// </summary>
            public static FakesDelegates.Func<ParsedResult, int> GetHashCode01
            {
                [ShimMethod("GetHashCode", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ParsedResult), null, "GetHashCode", typeof(int), new Type[0]);
                }
            }

            public static FakesDelegates.Func<ParsedResult, string> ToString01
            {
                [ShimMethod("ToString", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ParsedResult), null, "ToString", typeof(string), new Type[0]);
                }
            }

            public static FakesDelegates.Func<ParsedResult, ParsedResultType> TypeGet
            {
                [ShimMethod("get_Type", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ParsedResult), null, "get_Type", typeof(ParsedResultType), new Type[0]);
                }
            }

            public static FakesDelegates.Action<ParsedResult, ParsedResultType> TypeSetParsedResultType
            {
                [ShimMethod("set_Type", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(ParsedResult), null, "set_Type", typeof(void), new Type[] { typeof(ParsedResultType) });
                }
            }
        }
    }
}
