/*
 * Lets a test swap members of InvertedLuminanceSource for its own delegates through the Microsoft
 * Fakes shim runtime. Each setter passes ShimRuntime its delegate, the member name, and the return
 * and parameter types; together these pick out the method to redirect. Setters on a
 * ShimInvertedLuminanceSource object bind to that object's Instance. The static setters in
 * AllInstances, like the constructor setter, pass null as the instance and so reach every object
 * of the type. Behavior decides what members without a delegate do, and none of this takes effect
 * outside an open ShimsContext.
 */
namespace ZXing.Fakes
{
    using global::System;
    using global::System.Diagnostics;
    using global::Microsoft.QualityTools.Testing.Fakes;
    using global::Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>
    ///Shim para InvertedLuminanceSource
    ///</summary>
    [ShimClass(typeof(InvertedLuminanceSource))]
    [DebuggerDisplay("Shim de InvertedLuminanceSource")]
    [DebuggerNonUserCode()]
    public class ShimInvertedLuminanceSource : ShimBase<InvertedLuminanceSource>
    {
        /// <summary>
        /// Leaves the choice of Instance to ShimBase's default constructor; the instance-bound
        /// setters below then register against whatever object that is.
        /// </summary>
        public ShimInvertedLuminanceSource() { }
        
        /// <summary>
        /// Wraps an existing InvertedLuminanceSource, so the instance setters below change only
        /// calls made on that object and leave other instances as they were.
        /// </summary>
        public ShimInvertedLuminanceSource(InvertedLuminanceSource instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Makes members of InvertedLuminanceSource that have no delegate run their own code
        /// instead of failing; this is type-wide, not per object.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            ShimInvertedLuminanceSource.Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Makes members of InvertedLuminanceSource that have no delegate throw, so a test finds
        /// out about any call it did not shim.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            ShimInvertedLuminanceSource.Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Write-only, because the value is attached to the InvertedLuminanceSource type through
        /// ShimBehaviors.AttachToType rather than stored here; each assignment replaces the
        /// behavior for all instances.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(InvertedLuminanceSource), value);
            }
        }
        
        /// <summary>
        /// Runs in place of the constructor that takes a LuminanceSource. The delegate gets the
        /// object being built first and the constructor argument second, and the null instance
        /// makes it apply to every construction.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.InvertedLuminanceSource, ZXing.LuminanceSource> ConstructorLuminanceSource
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value, typeof(InvertedLuminanceSource), null, ".ctor", typeof(void), typeof(ZXing.LuminanceSource));
            }
        }
        
        /// <summary>
        /// Uncurrify adapts the parameterless delegate to the form the runtime calls, with the
        /// receiver as first argument. Passing this.Instance limits the redirect to the wrapped
        /// object.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CropSupportedGet
        {
            [ShimMethod("get_CropSupported", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<InvertedLuminanceSource, bool>(value), typeof(InvertedLuminanceSource), this.Instance, "get_CropSupported", typeof(bool));
            }
        }
        
        /// <summary>
        /// Replaces the Matrix getter on the wrapped object only; the byte array the delegate
        /// returns is what callers of Matrix receive.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]> MatrixGet
        {
            [ShimMethod("get_Matrix", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<InvertedLuminanceSource, byte[]>(value), typeof(InvertedLuminanceSource), this.Instance, "get_Matrix", typeof(byte[]));
            }
        }
        
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> RotateSupportedGet
        {
            [ShimMethod("get_RotateSupported", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<InvertedLuminanceSource, bool>(value), typeof(InvertedLuminanceSource), this.Instance, "get_RotateSupported", typeof(bool));
            }
        }
        
        /// <summary>
        /// The four int types after the return type must line up with crop's parameters, because
        /// name and types together pick the method. The delegate receives crop's arguments in that
        /// same order.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int, int, ZXing.LuminanceSource> cropInt32Int32Int32Int32
        {
            [ShimMethod("crop", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<InvertedLuminanceSource, int, int, int, int, ZXing.LuminanceSource>(value), typeof(InvertedLuminanceSource), this.Instance, "crop", typeof(ZXing.LuminanceSource), typeof(int), typeof(int), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// getRow takes an int and a byte array and returns a byte array. The type list handed to
        /// the runtime follows that order, with the return type first.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, byte[], byte[]> getRowInt32ByteArray
        {
            [ShimMethod("getRow", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<InvertedLuminanceSource, int, byte[], byte[]>(value), typeof(InvertedLuminanceSource), this.Instance, "getRow", typeof(byte[]), typeof(int), typeof(byte[]));
            }
        }
        
        /// <summary>
        /// Replaces invert on the wrapped object; whatever LuminanceSource the delegate returns
        /// goes back to the caller unchanged.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource> invert
        {
            [ShimMethod("invert", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<InvertedLuminanceSource, ZXing.LuminanceSource>(value), typeof(InvertedLuminanceSource), this.Instance, "invert", typeof(ZXing.LuminanceSource));
            }
        }
        
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource> rotateCounterClockwise
        {
            [ShimMethod("rotateCounterClockwise", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<InvertedLuminanceSource, ZXing.LuminanceSource>(value), typeof(InvertedLuminanceSource), this.Instance, "rotateCounterClockwise", typeof(ZXing.LuminanceSource));
            }
        }
        
        /// <summary>
        /// Registered exactly like rotateCounterClockwise above; only the method name string tells
        /// the two apart.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.LuminanceSource> rotateCounterClockwise45
        {
            [ShimMethod("rotateCounterClockwise45", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<InvertedLuminanceSource, ZXing.LuminanceSource>(value), typeof(InvertedLuminanceSource), this.Instance, "rotateCounterClockwise45", typeof(ZXing.LuminanceSource));
            }
        }
        
        /// <summary>
        /// Static counterparts of the instance setters. Their delegates take the
        /// InvertedLuminanceSource receiver as first argument, so no Uncurrify step is needed, and
        /// the null instance applies each one to every object of the type.
        /// </summary>
        public static class AllInstances
        {
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.InvertedLuminanceSource, bool> CropSupportedGet
            {
                [ShimMethod("get_CropSupported", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(InvertedLuminanceSource), null, "get_CropSupported", typeof(bool));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.InvertedLuminanceSource, byte[]> MatrixGet
            {
                [ShimMethod("get_Matrix", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(InvertedLuminanceSource), null, "get_Matrix", typeof(byte[]));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.InvertedLuminanceSource, bool> RotateSupportedGet
            {
                [ShimMethod("get_RotateSupported", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(InvertedLuminanceSource), null, "get_RotateSupported", typeof(bool));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.InvertedLuminanceSource, int, int, int, int, ZXing.LuminanceSource> cropInt32Int32Int32Int32
            {
                [ShimMethod("crop", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(InvertedLuminanceSource), null, "crop", typeof(ZXing.LuminanceSource), typeof(int), typeof(int), typeof(int), typeof(int));
                }
            }
            
            /// <summary>
            /// The delegate sees the receiver, then the row index and byte array that getRow was
            /// called with, and its result becomes getRow's return value.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.InvertedLuminanceSource, int, byte[], byte[]> getRowInt32ByteArray
            {
                [ShimMethod("getRow", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(InvertedLuminanceSource), null, "getRow", typeof(byte[]), typeof(int), typeof(byte[]));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.InvertedLuminanceSource, ZXing.LuminanceSource> invert
            {
                [ShimMethod("invert", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(InvertedLuminanceSource), null, "invert", typeof(ZXing.LuminanceSource));
                }
            }
            
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.InvertedLuminanceSource, ZXing.LuminanceSource> rotateCounterClockwise
            {
                [ShimMethod("rotateCounterClockwise", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(InvertedLuminanceSource), null, "rotateCounterClockwise", typeof(ZXing.LuminanceSource));
                }
            }
            
            /// <summary>
            /// Like the other AllInstances setters, this stays in force for every
            /// InvertedLuminanceSource until the ShimsContext is disposed, regardless of which
            /// object makes the call.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.InvertedLuminanceSource, ZXing.LuminanceSource> rotateCounterClockwise45
            {
                [ShimMethod("rotateCounterClockwise45", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(InvertedLuminanceSource), null, "rotateCounterClockwise45", typeof(ZXing.LuminanceSource));
                }
            }
        }
    }
}
