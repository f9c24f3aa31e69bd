/*
 * Lets a test replace the constructors and methods of FinderPatternFinder with delegates while
 * Microsoft Fakes shims are active. Each setter passes its delegate to ShimRuntime together with
 * the target type, an optional receiver, the member name, the return type and the parameter types,
 * and that set of values picks out the one member to detour. Setters on a shim object bind to the
 * FinderPatternFinder it wraps. The nested AllInstances setters and the static setters pass no
 * receiver, so they affect every object or the static member. The Behavior setters decide what
 * happens to members that have no delegate assigned, and all of this only takes effect inside a
 * ShimsContext, as with any Fakes shim.
 */
using System;
using System.Collections.Generic;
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
    /// ShimClass for <see cref="ZXing.QrCode.Internal.FinderPatternFinder"/>
    ///</summary>
    [ShimClass(typeof (global::ZXing.QrCode.Internal.FinderPatternFinder))]
    [DebuggerDisplay("Shim de FinderPatternFinder")]
    [DebuggerNonUserCode]
    public class ShimFinderPatternFinder : ShimBase<global::ZXing.QrCode.Internal.FinderPatternFinder>
    {
        /// <summary>
        /// Creates a new shim instance
        ///</summary>
        public ShimFinderPatternFinder()
        {
        }
        
        /// <summary>
        /// Creates a new shim instance incorporating the real class instance
        ///</summary>
        public ShimFinderPatternFinder(ZXing.QrCode.Internal.FinderPatternFinder instance) : base(instance)
        {
        }
        
        /// <summary>
        /// Attaches the shim using the current proxy
        ///</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy forwards each unshimmed call to whatever ShimBehaviors.Current is at
            // the moment of the call, so a later change to the current behavior still applies to
            // this type.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Attaches the shim using the factory provided by ShimBehaviors
        ///</summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, any FinderPatternFinder member left without a delegate throws
            // when it is called, so a test notices every call it did not plan for.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the behavior for this shim. This behavior will be applied to all instances.
        /// </summary>
        public static IShimBehavior Behavior {
            // The setter is write-only and attaches the behavior to the FinderPatternFinder type
            // as a whole, so it reaches every instance and not just the one this shim wraps.
            set { ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.FinderPatternFinder), value); }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.FinderPatternFinder(BitMatrix)
        /// </summary>
        public static FakesDelegates.Action<FinderPatternFinder, BitMatrix> ConstructorBitMatrix
        {
            // The attribute ties this setter to the public instance constructor. A constructor has
            // no existing object to bind to, so the setter is static even though the target is an
            // instance member.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The null receiver makes the detour run for every construction. The delegate gets
                // the new object first and the BitMatrix second, and the one-element parameter
                // array keeps this registration apart from the two-argument constructor below.
                ShimRuntime.SetShimPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, ".ctor", typeof (void), new[]{typeof(BitMatrix)});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.FinderPatternFinder(BitMatrix, ResultPointCallback)
        /// </summary>
        public static FakesDelegates.Action<FinderPatternFinder, BitMatrix, ResultPointCallback> ConstructorBitMatrixResultPointCallback
        {
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // This is the same registration as the one-argument constructor, except that the
                // array {BitMatrix, ResultPointCallback} selects the other overload. A delegate
                // set here does not affect objects built through the BitMatrix-only constructor.
                ShimRuntime.SetShimPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, ".ctor", typeof (void), new[]{typeof(BitMatrix), typeof(ResultPointCallback)});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.get_CrossCheckStateCount()
        /// </summary>
        public FakesDelegates.Func<Int32[]> CrossCheckStateCountGet
        {
            // NonPublic is needed because the getter is not public. The property getter is
            // addressed by its compiled accessor name, get_CrossCheckStateCount, not by the
            // property name.
            [ShimMethod("get_CrossCheckStateCount", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // Uncurrify turns the receiver-less Func<Int32[]> into a Func<FinderPatternFinder,
                // Int32[]>, which is the shape ShimRuntime stores. base.Instance limits the detour
                // to the object this shim wraps, so other FinderPatternFinder objects keep their
                // own behavior.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, Int32[]>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "get_CrossCheckStateCount", typeof (Int32[]), new Type[]{});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.get_Image()
        /// </summary>
        public FakesDelegates.Func<BitMatrix> ImageGet
        {
            [ShimMethod("get_Image", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // This follows the same pattern as the CrossCheckStateCount getter: an empty
                // parameter array for a getter, and BitMatrix as both the Uncurrify result type
                // and the lookup return type.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, BitMatrix>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "get_Image", typeof (BitMatrix), new Type[]{});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.get_PossibleCenters()
        /// </summary>
        public FakesDelegates.Func<List<FinderPattern>> PossibleCentersGet
        {
            [ShimMethod("get_PossibleCenters", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // The return type List<FinderPattern> is part of the lookup together with the
                // name, so a delegate here has to produce that exact list type.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, List<FinderPattern>>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "get_PossibleCenters", typeof (List<FinderPattern>), new Type[]{});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.centerFromEnd(Int32[], Int32)
        /// </summary>
        public static FakesDelegates.Func<Int32[], Int32, Nullable<Single>> centerFromEndInt32ArrayInt32
        {
            // The target is static, so the attribute uses BindingFlags.Static and the setter
            // itself is static; there is no receiver to bind.
            [ShimMethod("centerFromEnd", BindingFlags.Static | BindingFlags.NonPublic)]
            set
            {
                // A static member takes the delegate unchanged, without Uncurrify, because there
                // is no receiver argument to add. The Nullable<Single> return type means the
                // replacement may return null as well as a number.
                ShimRuntime.SetShimNonPublicStatic(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), "centerFromEnd", typeof (Nullable<Single>), new Type[]{typeof(Int32[]), typeof(Int32)});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.crossCheckDiagonal(Int32, Int32, Int32, Int32)
        /// </summary>
        public FakesDelegates.Func<Int32, Int32, Int32, Int32, Boolean> crossCheckDiagonalInt32Int32Int32Int32
        {
            // The per-instance crossCheckDiagonal detour is chosen by name, four Int32 parameters
            // and a Boolean result, all with NonPublic instance binding.
            [ShimMethod("crossCheckDiagonal", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // The Uncurrify type arguments list the receiver first, then the four Int32
                // parameters in order, then the Boolean result. The lookup array repeats only the
                // parameters, so both lists must change together if the target signature changes.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, Int32, Int32, Int32, Int32, Boolean>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "crossCheckDiagonal", typeof (Boolean), new Type[]{typeof(Int32), typeof(Int32), typeof(Int32), typeof(Int32)});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.crossCheckHorizontal(Int32, Int32, Int32, Int32)
        /// </summary>
        public FakesDelegates.Func<Int32, Int32, Int32, Int32, Nullable<Single>> crossCheckHorizontalInt32Int32Int32Int32
        {
            [ShimMethod("crossCheckHorizontal", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // crossCheckHorizontal and crossCheckVertical share the same parameter and return
                // types, so only the member name keeps these two detours apart.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, Int32, Int32, Int32, Int32, Nullable<Single>>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "crossCheckHorizontal", typeof (Nullable<Single>), new Type[]{typeof(Int32), typeof(Int32), typeof(Int32), typeof(Int32)});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.crossCheckVertical(Int32, Int32, Int32, Int32)
        /// </summary>
        public FakesDelegates.Func<Int32, Int32, Int32, Int32, Nullable<Single>> crossCheckVerticalInt32Int32Int32Int32
        {
            [ShimMethod("crossCheckVertical", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, Int32, Int32, Int32, Int32, Nullable<Single>>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "crossCheckVertical", typeof (Nullable<Single>), new Type[]{typeof(Int32), typeof(Int32), typeof(Int32), typeof(Int32)});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.find(IDictionary`2)
        /// </summary>
        public FakesDelegates.Func<IDictionary<DecodeHintType, object>, FinderPatternInfo> findIDictionaryOfDecodeHintTypeObject
        {
            // find is matched by its single parameter type, the closed generic
            // IDictionary<DecodeHintType, object>. Another dictionary type would name a different
            // signature.
            [ShimMethod("find", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // FinderPatternInfo is both the last Uncurrify type argument and the lookup return
                // type, and the detour is bound to the wrapped instance through base.Instance.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, IDictionary<DecodeHintType, object>, FinderPatternInfo>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "find", typeof (FinderPatternInfo), new Type[]{typeof(IDictionary<DecodeHintType, object>)});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.findRowSkip()
        /// </summary>
        public FakesDelegates.Func<Int32> findRowSkip
        {
            [ShimMethod("findRowSkip", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // There are no parameters and the result is Int32, so the lookup array is empty
                // and the Uncurrify call has only the receiver and the result type.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, Int32>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "findRowSkip", typeof (Int32), new Type[]{});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.foundPatternCross(Int32[])
        /// </summary>
        public static FakesDelegates.Func<Int32[], Boolean> foundPatternCrossInt32Array
        {
            // This target is static and non-public, so it is registered with
            // SetShimNonPublicStatic and has no counterpart in AllInstances.
            [ShimMethod("foundPatternCross", BindingFlags.Static | BindingFlags.NonPublic)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), "foundPatternCross", typeof (Boolean), new Type[]{typeof(Int32[])});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.handlePossibleCenter(Int32[], Int32, Int32, Boolean)
        /// </summary>
        public FakesDelegates.Func<Int32[], Int32, Int32, Boolean, Boolean> handlePossibleCenterInt32ArrayInt32Int32Boolean
        {
            [ShimMethod("handlePossibleCenter", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // After the receiver come the arguments Int32[], Int32, Int32 and Boolean,
                // followed by the Boolean result. The same parameter order appears in both the
                // Uncurrify type arguments and the lookup array.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, Int32[], Int32, Int32, Boolean, Boolean>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "handlePossibleCenter", typeof (Boolean), new Type[]{typeof(Int32[]), typeof(Int32), typeof(Int32), typeof(Boolean)});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.haveMultiplyConfirmedCenters()
        /// </summary>
        public FakesDelegates.Func<Boolean> haveMultiplyConfirmedCenters
        {
            [ShimMethod("haveMultiplyConfirmedCenters", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // There are no parameters and the result is Boolean, bound only to the object this
                // shim wraps.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, Boolean>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "haveMultiplyConfirmedCenters", typeof (Boolean), new Type[]{});
            }
        }

        /// <summary>
        /// Sets the shim for FinderPatternFinder.selectBestPatterns()
        /// </summary>
        public FakesDelegates.Func<FinderPattern[]> selectBestPatterns
        {
            [ShimMethod("selectBestPatterns", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // The result type is FinderPattern[]. A form of this detour with a null receiver,
                // covering every object, is in AllInstances.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<FinderPatternFinder, FinderPattern[]>(), typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), base.Instance, "selectBestPatterns", typeof (FinderPattern[]), new Type[]{});
            }
        }

        /// <summary>
        /// The type for all instances.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the shim for FinderPatternFinder.get_CrossCheckStateCount()
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, Int32[]> CrossCheckStateCountGet
            {
                // The delegates in this nested class take the FinderPatternFinder as their first
                // argument, so one replacement serves every object and can still tell which object
                // it was called on.
                [ShimMethod("get_CrossCheckStateCount", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // Passing null instead of a receiver applies the detour to every
                    // FinderPatternFinder. The delegate already declares the receiver parameter,
                    // so no Uncurrify step is needed.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "get_CrossCheckStateCount", typeof (Int32[]), new Type[]{});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.get_Image()
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, BitMatrix> ImageGet
            {
                [ShimMethod("get_Image", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // This uses the same lookup as the per-instance ImageGet but with a null
                    // receiver, so every object's Image getter is replaced.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "get_Image", typeof (BitMatrix), new Type[]{});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.get_PossibleCenters()
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, List<FinderPattern>> PossibleCentersGet
            {
                [ShimMethod("get_PossibleCenters", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // This is the type-wide form of the PossibleCenters getter detour, and it must
                    // return List<FinderPattern>.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "get_PossibleCenters", typeof (List<FinderPattern>), new Type[]{});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.crossCheckDiagonal(Int32, Int32, Int32, Int32)
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, Int32, Int32, Int32, Int32, Boolean> crossCheckDiagonalInt32Int32Int32Int32
            {
                [ShimMethod("crossCheckDiagonal", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // This uses the same name, return type and parameter array as the per-instance
                    // crossCheckDiagonal shim, but passes null as the receiver.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "crossCheckDiagonal", typeof (Boolean), new Type[]{typeof(Int32), typeof(Int32), typeof(Int32), typeof(Int32)});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.crossCheckHorizontal(Int32, Int32, Int32, Int32)
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, Int32, Int32, Int32, Int32, Nullable<Single>> crossCheckHorizontalInt32Int32Int32Int32
            {
                [ShimMethod("crossCheckHorizontal", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // Only the member name separates this type-wide detour from the
                    // crossCheckVertical one below.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "crossCheckHorizontal", typeof (Nullable<Single>), new Type[]{typeof(Int32), typeof(Int32), typeof(Int32), typeof(Int32)});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.crossCheckVertical(Int32, Int32, Int32, Int32)
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, Int32, Int32, Int32, Int32, Nullable<Single>> crossCheckVerticalInt32Int32Int32Int32
            {
                [ShimMethod("crossCheckVertical", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "crossCheckVertical", typeof (Nullable<Single>), new Type[]{typeof(Int32), typeof(Int32), typeof(Int32), typeof(Int32)});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.find(IDictionary`2)
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, IDictionary<DecodeHintType, object>, FinderPatternInfo> findIDictionaryOfDecodeHintTypeObject
            {
                [ShimMethod("find", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // This replaces find on every FinderPatternFinder, and the delegate receives
                    // the object followed by the hints dictionary.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "find", typeof (FinderPatternInfo), new Type[]{typeof(IDictionary<DecodeHintType, object>)});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.findRowSkip()
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, Int32> findRowSkip
            {
                [ShimMethod("findRowSkip", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // There is no parameter after the receiver, and the result is Int32.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "findRowSkip", typeof (Int32), new Type[]{});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.handlePossibleCenter(Int32[], Int32, Int32, Boolean)
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, Int32[], Int32, Int32, Boolean, Boolean> handlePossibleCenterInt32ArrayInt32Int32Boolean
            {
                [ShimMethod("handlePossibleCenter", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // The receiver is followed by Int32[], Int32, Int32 and Boolean, matching the
                    // lookup array, and the delegate returns Boolean.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "handlePossibleCenter", typeof (Boolean), new Type[]{typeof(Int32[]), typeof(Int32), typeof(Int32), typeof(Boolean)});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.haveMultiplyConfirmedCenters()
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, Boolean> haveMultiplyConfirmedCenters
            {
                [ShimMethod("haveMultiplyConfirmedCenters", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // This is the type-wide detour for haveMultiplyConfirmedCenters, with an empty
                    // parameter array and a Boolean result.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "haveMultiplyConfirmedCenters", typeof (Boolean), new Type[]{});
                }
            }
            
            /// <summary>
            /// Sets the shim for FinderPatternFinder.selectBestPatterns()
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.FinderPatternFinder, FinderPattern[]> selectBestPatterns
            {
                [ShimMethod("selectBestPatterns", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // This is the last of the type-wide setters. Only instance members appear in
                    // this class, because the constructors and static methods in the outer class
                    // are already type-wide.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof (global::ZXing.QrCode.Internal.FinderPatternFinder), null, "selectBestPatterns", typeof (FinderPattern[]), new Type[]{});
                }
            }
        }
    }
}
