/*
 * Lets a test swap the static methods of MaskUtil for delegates while shims are active. Every
 * shown setter is static and registers its delegate with ShimRuntime by type, member name, return
 * type and parameter types, with no receiver involved. Public targets go through
 * SetShimPublicStatic and non-public ones through SetShimNonPublicStatic. The Behavior setters
 * cover any method left without a delegate.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics.Contracts;
using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
namespace ZXing.QrCode.Internal.Fakes
{
    /// <summary>
    /// ShimClass for <see cref="ZXing.QrCode.Internal.MaskUtil"/>
    ///</summary>
    [ShimClass(typeof (global::ZXing.QrCode.Internal.MaskUtil))]
    [DebuggerDisplay("Shim de MaskUtil")]
    [DebuggerNonUserCode]
    public sealed class ShimMaskUtil : ShimBase
    {
        /// <summary>
        /// The constructor is private and passes only the target type to ShimBase. As a result, no
        /// ShimMaskUtil object can be created from outside, and none is needed because every shim
        /// here is static.
        /// </summary>
        private ShimMaskUtil() : base(typeof (global::ZXing.QrCode.Internal.MaskUtil))
        {
        }

        /// <summary>
        /// Attaches the shim using the current proxy
        ///</summary>
        public static void BehaveAsCurrent()
        {
            // Unshimmed MaskUtil calls go through a proxy to whatever behavior is current at the
            // time of the call.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Attaches the shim using the factory provided by ShimBehaviors
        ///</summary>
        public static void BehaveAsNotImplemented()
        {
            // Once this is set, MaskUtil methods without a delegate throw when called, which shows
            // a test every MaskUtil call it did not shim.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the behavior for this shim. This behavior will be applied to all instances.
        /// </summary>
        public static IShimBehavior Behavior {
            // The behavior is attached to the MaskUtil type, which here means it covers the static
            // methods.
            set { ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.MaskUtil), value); }
        }

        /// <summary>
        /// Sets the shim for MaskUtil.applyMaskPenaltyRule1(ByteMatrix)
        /// </summary>
        public static FakesDelegates.Func<ByteMatrix, Int32> applyMaskPenaltyRule1ByteMatrix
        {
            [ShimMethod("applyMaskPenaltyRule1", BindingFlags.Static | BindingFlags.Public)]
            set
            {
                // Because the target is public and static, the delegate is registered unchanged
                // and takes exactly the target's own parameters.
                ShimRuntime.SetShimPublicStatic(value, typeof (global::ZXing.QrCode.Internal.MaskUtil), "applyMaskPenaltyRule1", typeof (Int32), new Type[]{typeof(ByteMatrix)});
            }
        }

        /// <summary>
        /// Sets the shim for MaskUtil.applyMaskPenaltyRule1Internal(ByteMatrix, Boolean)
        /// </summary>
        public static FakesDelegates.Func<ByteMatrix, Boolean, Int32> applyMaskPenaltyRule1InternalByteMatrixBoolean
        {
            // applyMaskPenaltyRule1Internal has its own name and an extra Boolean parameter, so it
            // needs its own delegate, separate from applyMaskPenaltyRule1.
            [ShimMethod("applyMaskPenaltyRule1Internal", BindingFlags.Static | BindingFlags.NonPublic)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof (global::ZXing.QrCode.Internal.MaskUtil), "applyMaskPenaltyRule1Internal", typeof (Int32), new Type[]{typeof(ByteMatrix), typeof(Boolean)});
            }
        }

        /// <summary>
        /// Sets the shim for MaskUtil.applyMaskPenaltyRule2(ByteMatrix)
        /// </summary>
        public static FakesDelegates.Func<ByteMatrix, Int32> applyMaskPenaltyRule2ByteMatrix
        {
            [ShimMethod("applyMaskPenaltyRule2", BindingFlags.Static | BindingFlags.Public)]
            set
            {
                // Rules 2, 3 and 4 share the signature ByteMatrix to Int32, so only the member
                // name keeps these registrations apart.
                ShimRuntime.SetShimPublicStatic(value, typeof (global::ZXing.QrCode.Internal.MaskUtil), "applyMaskPenaltyRule2", typeof (Int32), new Type[]{typeof(ByteMatrix)});
            }
        }

        /// <summary>
        /// Sets the shim for MaskUtil.applyMaskPenaltyRule3(ByteMatrix)
        /// </summary>
        public static FakesDelegates.Func<ByteMatrix, Int32> applyMaskPenaltyRule3ByteMatrix
        {
            [ShimMethod("applyMaskPenaltyRule3", BindingFlags.Static | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicStatic(value, typeof (global::ZXing.QrCode.Internal.MaskUtil), "applyMaskPenaltyRule3", typeof (Int32), new Type[]{typeof(ByteMatrix)});
            }
        }

        /// <summary>
        /// Sets the shim for MaskUtil.applyMaskPenaltyRule4(ByteMatrix)
        /// </summary>
        public static FakesDelegates.Func<ByteMatrix, Int32> applyMaskPenaltyRule4ByteMatrix
        {
            [ShimMethod("applyMaskPenaltyRule4", BindingFlags.Static | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicStatic(value, typeof (global::ZXing.QrCode.Internal.MaskUtil), "applyMaskPenaltyRule4", typeof (Int32), new Type[]{typeof(ByteMatrix)});
            }
        }

        /// <summary>
        /// Sets the shim for MaskUtil.getDataMaskBit(Int32, Int32, Int32)
        /// </summary>
        public static FakesDelegates.Func<Int32, Int32, Int32, Boolean> getDataMaskBitInt32Int32Int32
        {
            [ShimMethod("getDataMaskBit", BindingFlags.Static | BindingFlags.Public)]
            set
            {
                // The target takes three Int32 parameters and returns a Boolean, and all four
                // types form part of the lookup.
                ShimRuntime.SetShimPublicStatic(value, typeof (global::ZXing.QrCode.Internal.MaskUtil), "getDataMaskBit", typeof (Boolean), new Type[]{typeof(Int32), typeof(Int32), typeof(Int32)});
            }
        }

        /// <summary>
        /// Sets the shim for MaskUtil.isWhiteHorizontal(Byte[], Int32, Int32)
        /// </summary>
        public static FakesDelegates.Func<Byte[], Int32, Int32, Boolean> isWhiteHorizontalByteArrayInt32Int32
        {
            [ShimMethod("isWhiteHorizontal", BindingFlags.Static | BindingFlags.NonPublic)]
            set
            {
                // isWhiteHorizontal is non-public, so it uses NonPublic binding and
                // SetShimNonPublicStatic.
                ShimRuntime.SetShimNonPublicStatic(value, typeof (global::ZXing.QrCode.Internal.MaskUtil), "isWhiteHorizontal", typeof (Boolean), new Type[]{typeof(Byte[]), typeof(Int32), typeof(Int32)});
            }
        }

        /// <summary>
        /// Sets the shim for MaskUtil.isWhiteVertical(Byte[][], Int32, Int32, Int32)
        /// </summary>
        public static FakesDelegates.Func<Byte[][], Int32, Int32, Int32, Boolean> isWhiteVerticalByteArrayArrayInt32Int32Int32
        {
            [ShimMethod("isWhiteVertical", BindingFlags.Static | BindingFlags.NonPublic)]
            set
            {
                // The jagged Byte[][] type must match the target exactly; a rectangular byte[,]
                // would be a different parameter type.
                ShimRuntime.SetShimNonPublicStatic(value, typeof (global::ZXing.QrCode.Internal.MaskUtil), "isWhiteVertical", typeof (Boolean), new Type[]{typeof(Byte[][]), typeof(Int32), typeof(Int32), typeof(Int32)});
            }
        }
    }
}
