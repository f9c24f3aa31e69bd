using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics.Contracts;
using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing.Common;
namespace ZXing.QrCode.Internal.Fakes
{
    /// <summary>
    /// ShimClass for <see cref="ZXing.QrCode.Internal.FinderPatternInfo"/>
    ///</summary>
    [ShimClass(typeof (global::ZXing.QrCode.Internal.FinderPatternInfo))]
    [DebuggerDisplay("Shim de FinderPatternInfo")]
    [DebuggerNonUserCode]
    public class ShimFinderPatternInfo : ShimBase<global::ZXing.QrCode.Internal.FinderPatternInfo>
    {
        /// <summary>
        /// Creates a new shim instance
        ///</summary>
        public ShimFinderPatternInfo()
        {
        }
        
        /// <summary>
        /// Creates a new shim instance incorporating the real class instance
        ///</summary>
        public ShimFinderPatternInfo(ZXing.QrCode.Internal.FinderPatternInfo instance) : base(instance)
        {
        }
        
        /// <summary>
        /// Attaches the shim using the current proxy
        ///</summary>
        public static void BehaveAsCurrent()
        {
            // This uses the same type-wide setter as Behavior, even though it is reached through a
            // shim class.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Attaches the shim using the factory provided by ShimBehaviors
        ///</summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the behavior for this shim. This behavior will be applied to all instances.
        /// </summary>
        public static IShimBehavior Behavior {
            // AttachToType binds the behavior to the FinderPatternInfo type, so it covers every
            // FinderPatternInfo, not just the one wrapped by this shim.
            set { ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.FinderPatternInfo), value); }
        }

        /// <summary>
        /// Sets the shim for FinderPatternInfo.get_BottomLeft()
        /// </summary>
        public FakesDelegates.Func<FinderPattern> BottomLeftGet
        {
            // Unlike on FinderPatternFinder, these getters are public. The flags and the Public
            // registration call must both say so.
            [ShimMethod("get_BottomLeft", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // base.Instance confines this getter detour to the wrapped FinderPatternInfo.
                // Other instances keep their own BottomLeft.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<FinderPatternInfo, FinderPattern>(), typeof (global::ZXing.QrCode.Internal.FinderPatternInfo), base.Instance, "get_BottomLeft", typeof (FinderPattern), new Type[]{});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternInfo.FinderPatternInfo(FinderPattern[])
        /// </summary>
        public static FakesDelegates.Action<FinderPatternInfo, FinderPattern[]> ConstructorFinderPatternArray
        {
            // Constructor shims exist only as static setters. The instance is unknown until
            // construction, so it arrives as the Action's first argument.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The null instance applies this to every FinderPatternInfo built from a
                // FinderPattern[]. The single-entry type array names that one constructor.
                ShimRuntime.SetShimPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternInfo), null, ".ctor", typeof (void), new[]{typeof(FinderPattern[])});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternInfo.get_TopLeft()
        /// </summary>
        public FakesDelegates.Func<FinderPattern> TopLeftGet
        {
            [ShimMethod("get_TopLeft", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // TopLeft, TopRight and BottomLeft differ only in the accessor name passed here.
                // The delegate and return types are identical.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<FinderPatternInfo, FinderPattern>(), typeof (global::ZXing.QrCode.Internal.FinderPatternInfo), base.Instance, "get_TopLeft", typeof (FinderPattern), new Type[]{});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternInfo.get_TopRight()
        /// </summary>
        public FakesDelegates.Func<FinderPattern> TopRightGet
        {
            [ShimMethod("get_TopRight", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<FinderPatternInfo, FinderPattern>(), typeof (global::ZXing.QrCode.Internal.FinderPatternInfo), base.Instance, "get_TopRight", typeof (FinderPattern), new Type[]{});
            }
        }

        /// <summary>
        /// The type for all instances.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the shim for FinderPatternInfo.get_BottomLeft()
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternInfo, FinderPattern> BottomLeftGet
            {
                [ShimMethod("get_BottomLeft", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The null instance makes this type-wide. The delegate must accept the
                    // FinderPatternInfo whose BottomLeft is being read.
                    ShimRuntime.SetShimPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternInfo), null, "get_BottomLeft", typeof (FinderPattern), new Type[]{});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternInfo.get_TopLeft()
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternInfo, FinderPattern> TopLeftGet
            {
                [ShimMethod("get_TopLeft", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternInfo), null, "get_TopLeft", typeof (FinderPattern), new Type[]{});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternInfo.get_TopRight()
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternInfo, FinderPattern> TopRightGet
            {
                [ShimMethod("get_TopRight", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternInfo), null, "get_TopRight", typeof (FinderPattern), new Type[]{});
                }
            }
        }
    }
}
