using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
namespace ZXing.Multi.Fakes
{
    /// <summary>Shim type for <see cref="T:global::ZXing.Multi.GenericMultipleBarcodeReader" />.</summary>
    [DebuggerNonUserCode, DebuggerDisplay("Shim de GenericMultipleBarcodeReader"), ShimClass(typeof(GenericMultipleBarcodeReader))]
    public class ShimGenericMultipleBarcodeReader : ShimBase<GenericMultipleBarcodeReader>
    {
        /// <summary>Default constructor.</summary>
        public ShimGenericMultipleBarcodeReader() { }
        /// <summary>Creates a shim object that will shim the instance passed in.</summary>
        /// <param name="instance">Instance to be shimmed by the shim object.</param>
        public ShimGenericMultipleBarcodeReader(GenericMultipleBarcodeReader instance) : base(instance) { }
        /// <summary>Sets the current shim proxy as the shim behavior for the static type </summary>
        public static void BehaveAsCurrent()
        {
            // Attaches the behavior to the whole type, not only to the instance this shim wraps,
            // because the Behavior setter registers it by type.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>Sets the <see cref="T:global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented" /> shim behavior as the shim behavior for the static type </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>Attaches the given shim behavior to the static type </summary>
        /// <value>A shim behavior that defines what should happen when members of the static type  are called.</value>
        /// <seealso cref="T:global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors" />
        /// <seealso cref="T:global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior" />
        public static IShimBehavior Behavior
        {
            set
            {
                // There is no getter because the behavior is handed straight to the runtime
                // against GenericMultipleBarcodeReader, so it applies to every instance and to
                // static members.
                ShimBehaviors.AttachToType(typeof(GenericMultipleBarcodeReader), value);
            }
        }
        /// <summary>Binds the shim to the <paramref name="target" /> instance.</summary>
        /// <param name="target">Object implementing all of the members of the shimmed type.</param>
        /// <returns>The current shim instance.</returns>
        public ShimGenericMultipleBarcodeReader Bind(Reader target)
        {
            // Null is rejected before anything is registered, so a failed Bind leaves the shim's
            // bindings as they were.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            // Binds the members that the shimmed type shares with Reader to the target's own
            // implementations. Returning this lets a test chain more setters on the same shim.
            ShimRuntime.Bind<GenericMultipleBarcodeReader, ShimGenericMultipleBarcodeReader, Reader>(this, target);
            return this;
        }
        /// <summary>Binds the shim to the given instance using the composite type <see cref="T:global::ZXing.Multi.MultipleBarcodeReader" /></summary>
        /// <param name="target">All of the members of this object will be bound to the shim.</param>
        /// <returns>An object of type <see cref="T:global::ZXing.Multi.Fakes.ShimGenericMultipleBarcodeReader" /> that can be used to manage the shim instance.</returns>
        public ShimGenericMultipleBarcodeReader Bind(MultipleBarcodeReader target)
        {
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            // Works like the Reader overload, but for the members declared by
            // MultipleBarcodeReader. Both overloads can be applied to one shim.
            ShimRuntime.Bind<GenericMultipleBarcodeReader, ShimGenericMultipleBarcodeReader, MultipleBarcodeReader>(this, target);
            return this;
        }
        /// <summary>Sets the constructor shim for the shimmed type .</summary>
        public static FakesDelegates.Action<GenericMultipleBarcodeReader, Reader> ConstructorReader
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The null instance makes this apply to every object built with the Reader
                // constructor. The delegate receives the new object first and the Reader second,
                // matching the single typeof(Reader) in the list.
                ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(GenericMultipleBarcodeReader), null, ".ctor", typeof(void), typeof(Reader));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public FakesDelegates.Func<BinaryBitmap, Result> decodeBinaryBitmap
        {
            [ShimMethod("decode", 20)]
            set
            {
                // Uncurrify turns the instance-free delegate into one that also takes the
                // GenericMultipleBarcodeReader first, so it can be tied to base.Instance alone.
                // The typeof list after the name selects the one-argument decode and must follow
                // the delegate's parameter order.
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<GenericMultipleBarcodeReader,global::ZXing.BinaryBitmap,global::ZXing.Result>(value), typeof(GenericMultipleBarcodeReader), base.Instance, "decode", typeof(Result), typeof(BinaryBitmap));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public FakesDelegates.Func<BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
        {
            [ShimMethod("decode", 20)]
            set
            {
                // Only the extra IDictionary type separates this decode overload from the one
                // above, since both share the method name.
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<GenericMultipleBarcodeReader,global::ZXing.BinaryBitmap,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,object>,global::ZXing.Result>(value), typeof(GenericMultipleBarcodeReader), base.Instance, "decode", typeof(Result), typeof(BinaryBitmap), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public FakesDelegates.Func<BinaryBitmap, Result[]> decodeMultipleBinaryBitmap
        {
            [ShimMethod("decodeMultiple", 20)]
            set
            {
                // MakeArrayType gives Result[] as the return type. The return type is part of the
                // match, so typeof(Result) here would name the single-result method instead.
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<GenericMultipleBarcodeReader,global::ZXing.BinaryBitmap,global::ZXing.Result[]>(value), typeof(GenericMultipleBarcodeReader), base.Instance, "decodeMultiple", typeof(Result).MakeArrayType(), typeof(BinaryBitmap));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public FakesDelegates.Func<BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result[]> decodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObject
        {
            [ShimMethod("decodeMultiple", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<GenericMultipleBarcodeReader,global::ZXing.BinaryBitmap,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,object>,global::ZXing.Result[]>(value), typeof(GenericMultipleBarcodeReader), base.Instance, "decodeMultiple", typeof(Result).MakeArrayType(), typeof(BinaryBitmap), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public FakesDelegates.Action<BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, System.Collections.Generic.IList<Result>, int, int, int> doDecodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObjectIListOfResultInt32Int32Int32
        {
            // 36 pairs with the non-public registration below, and the public setters use 20.
            // Changing one without the other leaves the attribute and the call describing
            // different methods.
            [ShimMethod("doDecodeMultiple", 36)]
            set
            {
                // doDecodeMultiple is not public, so it goes through SetShimNonPublicInstance. The
                // three int types must stay in the same order as the delegate's last three
                // parameters.
                ShimRuntime.SetShimNonPublicInstance((Delegate) FakesExtensions.Uncurrify<GenericMultipleBarcodeReader,global::ZXing.BinaryBitmap,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,object>,System.Collections.Generic.IList<global::ZXing.Result>,System.Int32,System.Int32,System.Int32>(value), typeof(GenericMultipleBarcodeReader), base.Instance, "doDecodeMultiple", typeof(void), typeof(BinaryBitmap), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>), typeof(System.Collections.Generic.IList<Result>), typeof(int), typeof(int), typeof(int));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public FakesDelegates.Action reset
        {
            [ShimMethod("reset", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance((Delegate) FakesExtensions.Uncurrify<GenericMultipleBarcodeReader>(value), typeof(GenericMultipleBarcodeReader), base.Instance, "reset", typeof(void));
            }
        }
        /// <summary>Sets the shim definition for .</summary>
        public static FakesDelegates.Func<Result, int, int, Result> translateResultPointsResultInt32Int32
        {
            // 40 pairs with SetShimNonPublicStatic below.
            [ShimMethod("translateResultPoints", 40)]
            set
            {
                // A static method has no object to bind to, so the delegate is passed as is,
                // without Uncurrify or an instance. The first typeof(Result) is the return type
                // and the next three are the parameters.
                ShimRuntime.SetShimNonPublicStatic((Delegate) value, typeof(GenericMultipleBarcodeReader), "translateResultPoints", typeof(Result), typeof(Result), typeof(int), typeof(int));
            }
        }
        /// <summary>Provides access to define actions for the shimmed type that will apply to all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim definition for .</summary>
            public static FakesDelegates.Func<GenericMultipleBarcodeReader, BinaryBitmap, Result> decodeBinaryBitmap
            {
                [ShimMethod("decode", 20)]
                set
                {
                    // The null instance registers this for every GenericMultipleBarcodeReader. The
                    // delegate already takes the reader as its first parameter, so no Uncurrify is
                    // needed.
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(GenericMultipleBarcodeReader), null, "decode", typeof(Result), typeof(BinaryBitmap));
                }
            }
            /// <summary>Sets the shim definition for .</summary>
            public static FakesDelegates.Func<GenericMultipleBarcodeReader, BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
            {
                [ShimMethod("decode", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(GenericMultipleBarcodeReader), null, "decode", typeof(Result), typeof(BinaryBitmap), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>));
                }
            }
            /// <summary>Sets the shim definition for .</summary>
            public static FakesDelegates.Func<GenericMultipleBarcodeReader, BinaryBitmap, Result[]> decodeMultipleBinaryBitmap
            {
                [ShimMethod("decodeMultiple", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(GenericMultipleBarcodeReader), null, "decodeMultiple", typeof(Result).MakeArrayType(), typeof(BinaryBitmap));
                }
            }
            /// <summary>Sets the shim definition for .</summary>
            public static FakesDelegates.Func<GenericMultipleBarcodeReader, BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, Result[]> decodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObject
            {
                [ShimMethod("decodeMultiple", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(GenericMultipleBarcodeReader), null, "decodeMultiple", typeof(Result).MakeArrayType(), typeof(BinaryBitmap), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>));
                }
            }
            /// <summary>Sets the shim definition for .</summary>
            public static FakesDelegates.Action<GenericMultipleBarcodeReader, BinaryBitmap, System.Collections.Generic.IDictionary<DecodeHintType, object>, System.Collections.Generic.IList<Result>, int, int, int> doDecodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObjectIListOfResultInt32Int32Int32
            {
                [ShimMethod("doDecodeMultiple", 36)]
                set
                {
                    // The same non-public registration as the per-instance setter, but with a null
                    // instance, so it covers all readers.
                    ShimRuntime.SetShimNonPublicInstance((Delegate) value, typeof(GenericMultipleBarcodeReader), null, "doDecodeMultiple", typeof(void), typeof(BinaryBitmap), typeof(System.Collections.Generic.IDictionary<DecodeHintType, object>), typeof(System.Collections.Generic.IList<Result>), typeof(int), typeof(int), typeof(int));
                }
            }
            /// <summary>Sets the shim definition for .</summary>
            public static FakesDelegates.Action<GenericMultipleBarcodeReader> reset
            {
                [ShimMethod("reset", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance((Delegate) value, typeof(GenericMultipleBarcodeReader), null, "reset", typeof(void));
                }
            }
        }
    }
}
