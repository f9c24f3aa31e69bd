/*
 * Lets tests replace the behavior of BaseLuminanceSource: its constructors, its property getters
 * and its methods. Every setter registers a delegate with the Fakes runtime under the target
 * member's name and signature. Instance-level properties bind the delegate to the one wrapped
 * object, via Instance. The static constructor properties and the AllInstances members bind it to
 * every object of the type. The Behavior setter picks what happens to members that have no
 * delegate. Detours take effect only while a ShimsContext is open, so tests must create one before
 * assigning any of these properties.
 */
namespace ZXing.Fakes
{
    using ZXing;
    using Microsoft.QualityTools.Testing.Fakes;
    using System;
    
    
    /// <summary>
    /// Shim for type <see cref="BaseLuminanceSource"/>.
    /// </summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(BaseLuminanceSource))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de BaseLuminanceSource")]
    [global::System.Diagnostics.DebuggerNonUserCode()]
    public class ShimBaseLuminanceSource : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<BaseLuminanceSource>
    {
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimBaseLuminanceSource"/> class.
        /// </summary>
        public ShimBaseLuminanceSource(BaseLuminanceSource instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Sets the current behavior. Equivalent to the value returned by <see cref="ShimBehaviors.CurrentProxy"/>.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Routes through the Behavior setter, so the choice applies to the whole
            // BaseLuminanceSource type and not just to the instance this shim wraps.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets the not implemented behavior. Equivalent to the value returned by <see cref="ShimBehaviors.NotImplemented"/>.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // With this behavior attached, a call to a BaseLuminanceSource member that has no
            // delegate assigned throws instead of running the real code. Tests can use this to
            // catch calls they did not expect.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Sets the behavior in the <see cref="BaseLuminanceSource"/> runtype.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Only a setter exists, so a test cannot read back which behavior is attached; it can
            // only replace it.
            set
            {
                // Keyed by typeof(BaseLuminanceSource), so the behavior is shared by every
                // instance and every shim of this type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(BaseLuminanceSource), value);
            }
        }
        
        /// <summary>
        /// Sets the stub of BaseLuminanceSource.BaseLuminanceSource(System.Byte[] luminances, System.Int32 width, System.Int32 height)
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.BaseLuminanceSource, byte[], int, int> ConstructorByteArrayInt32Int32
        {
            // The attribute names the member this setter detours, here the constructor. Its
            // numeric argument is passed through to the Fakes runtime unchanged.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The target is default(object), so this detour replaces the constructor for every
                // object built through it. The delegate receives the object under construction
                // followed by the three arguments. The signature void(byte[], int, int) is what
                // tells this overload apart from the two-int one below.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), ".ctor", typeof(void), typeof(byte[]), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Sets the stub of BaseLuminanceSource.BaseLuminanceSource(System.Int32 width, System.Int32 height)
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.BaseLuminanceSource, int, int> ConstructorInt32Int32
        {
            // Names the constructor as the detoured member, with the same numeric argument as the
            // three-parameter overload.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // Matched on the signature void(int, int). A test that sets only the other
                // constructor property leaves this overload running its real code.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), ".ctor", typeof(void), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CropSupportedGet
        {
            // get_CropSupported is the accessor method behind the CropSupported property, so this
            // string must match it exactly.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CropSupported", 20)]
            set
            {
                // Uncurrify turns the argument-less Func<bool> into a delegate that also takes the
                // BaseLuminanceSource receiver and ignores it. Passing this.Instance limits the
                // detour to the wrapped object. For example, setting CropSupportedGet = () =>
                // false on a shim of object a makes a.CropSupported false, while other instances
                // keep their real value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BaseLuminanceSource, bool>(value), typeof(BaseLuminanceSource), this.Instance, "get_CropSupported", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> InversionSupportedGet
        {
            // Ties this setter to the accessor behind InversionSupported.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_InversionSupported", 20)]
            set
            {
                // Same per-instance binding as CropSupportedGet, matched on a bool return with no
                // parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BaseLuminanceSource, bool>(value), typeof(BaseLuminanceSource), this.Instance, "get_InversionSupported", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]> MatrixGet
        {
            // Names the Matrix getter as the member to detour.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Matrix", 20)]
            set
            {
                // The delegate's byte[] is returned to callers of Matrix on the wrapped instance,
                // in place of whatever the real getter returns.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BaseLuminanceSource, byte[]>(value), typeof(BaseLuminanceSource), this.Instance, "get_Matrix", typeof(byte[]));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> RotateSupportedGet
        {
            // Ties this setter to the accessor behind RotateSupported.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_RotateSupported", 20)]
            set
            {
                // Bound to this.Instance, so only the wrapped object reports the stubbed
                // RotateSupported value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BaseLuminanceSource, bool>(value), typeof(BaseLuminanceSource), this.Instance, "get_RotateSupported", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int, int, global::ZXing.LuminanceSource> cropInt32Int32Int32Int32
        {
            // Refers to the crop method by its plain name; the overload is resolved from the type
            // list in the setter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("crop", 20)]
            set
            {
                // The type list starts with the return type, then the four int parameters in
                // order. With cropInt32Int32Int32Int32 = (x, y, w, h) => other, calling a.crop(0,
                // 0, 10, 10) on the wrapped object returns other, and the four ints reach the
                // delegate unchanged.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BaseLuminanceSource, int, int, int, int, LuminanceSource>(value), typeof(BaseLuminanceSource), this.Instance, "crop", typeof(LuminanceSource), typeof(int), typeof(int), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, byte[], byte[]> getRowInt32ByteArray
        {
            // Names getRow as the detoured method.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getRow", 20)]
            set
            {
                // The signature here is byte[](int, byte[]): the return type comes first, then the
                // row index and the buffer argument. The delegate receives both arguments, and its
                // result is returned to the caller.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BaseLuminanceSource, int, byte[], byte[]>(value), typeof(BaseLuminanceSource), this.Instance, "getRow", typeof(byte[]), typeof(int), typeof(byte[]));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource> invert
        {
            // Names invert as the detoured method.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("invert", 20)]
            set
            {
                // Matched on a LuminanceSource return with no parameters. The delegate's result is
                // handed to the caller of invert on the wrapped instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BaseLuminanceSource, LuminanceSource>(value), typeof(BaseLuminanceSource), this.Instance, "invert", typeof(LuminanceSource));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource> rotateCounterClockwise
        {
            // Names rotateCounterClockwise as the detoured method.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("rotateCounterClockwise", 20)]
            set
            {
                // This signature is identical to rotateCounterClockwise45's, so the name string is
                // the only thing that separates the two detours.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BaseLuminanceSource, LuminanceSource>(value), typeof(BaseLuminanceSource), this.Instance, "rotateCounterClockwise", typeof(LuminanceSource));
            }
        }
        
        /// <summary>
        /// Sets the stub of the method
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource> rotateCounterClockwise45
        {
            // Names rotateCounterClockwise45, distinct from rotateCounterClockwise despite their
            // shared prefix.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("rotateCounterClockwise45", 20)]
            set
            {
                // Same per-instance binding as rotateCounterClockwise, told apart only by its
                // member name.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BaseLuminanceSource, LuminanceSource>(value), typeof(BaseLuminanceSource), this.Instance, "rotateCounterClockwise45", typeof(LuminanceSource));
            }
        }
        
        /// <summary>
        /// Shim helper class for type <see cref="BaseLuminanceSource"/>. This class contains only static members.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BaseLuminanceSource, bool> CropSupportedGet
            {
                // Names the CropSupported accessor, as in the instance-level property, but this
                // setter's detour is shared by all objects of the type.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CropSupported", 20)]
                set
                {
                    // The delegate already takes the BaseLuminanceSource receiver as its first
                    // parameter, so no Uncurrify is needed. A default(object) target applies the
                    // detour to every instance. For example, CropSupportedGet = s => s.Height > 0
                    // lets the stub inspect whichever object is being called.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), "get_CropSupported", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BaseLuminanceSource, bool> InversionSupportedGet
            {
                // Names the InversionSupported accessor, detoured for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_InversionSupported", 20)]
                set
                {
                    // A null target makes the detour type-wide; the receiver arrives as the
                    // delegate's first argument.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), "get_InversionSupported", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BaseLuminanceSource, byte[]> MatrixGet
            {
                // Names the Matrix getter, detoured for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Matrix", 20)]
                set
                {
                    // Every BaseLuminanceSource returns the delegate's byte[] from Matrix, and the
                    // delegate can pick its value based on the receiver it is given.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), "get_Matrix", typeof(byte[]));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BaseLuminanceSource, bool> RotateSupportedGet
            {
                // Names the RotateSupported accessor, detoured for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_RotateSupported", 20)]
                set
                {
                    // Type-wide binding, matched on a bool return with no parameters.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), "get_RotateSupported", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BaseLuminanceSource, int, int, int, int, global::ZXing.LuminanceSource> cropInt32Int32Int32Int32
            {
                // Names crop, detoured for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("crop", 20)]
                set
                {
                    // The delegate's parameters are the receiver followed by the four ints, in the
                    // same order as the type list after the return type.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), "crop", typeof(LuminanceSource), typeof(int), typeof(int), typeof(int), typeof(int));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BaseLuminanceSource, int, byte[], byte[]> getRowInt32ByteArray
            {
                // Names getRow, detoured for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getRow", 20)]
                set
                {
                    // Matched on byte[](int, byte[]). The receiver is prepended to the delegate's
                    // parameters, ahead of the row index and buffer.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), "getRow", typeof(byte[]), typeof(int), typeof(byte[]));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BaseLuminanceSource, global::ZXing.LuminanceSource> invert
            {
                // Names invert, detoured for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("invert", 20)]
                set
                {
                    // Type-wide binding, matched on a LuminanceSource return with no parameters.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), "invert", typeof(LuminanceSource));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BaseLuminanceSource, global::ZXing.LuminanceSource> rotateCounterClockwise
            {
                // Names rotateCounterClockwise, detoured for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("rotateCounterClockwise", 20)]
                set
                {
                    // The signature matches rotateCounterClockwise45's, so the member-name string
                    // alone decides which method is replaced.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), "rotateCounterClockwise", typeof(LuminanceSource));
                }
            }
            
            /// <summary>
            /// Sets the stub of the method
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BaseLuminanceSource, global::ZXing.LuminanceSource> rotateCounterClockwise45
            {
                // Names rotateCounterClockwise45, detoured for every instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("rotateCounterClockwise45", 20)]
                set
                {
                    // Type-wide binding with a default(object) target. The delegate's result is
                    // returned to callers on any BaseLuminanceSource.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BaseLuminanceSource), default(global::System.Object), "rotateCounterClockwise45", typeof(LuminanceSource));
                }
            }
        }
    }
}
