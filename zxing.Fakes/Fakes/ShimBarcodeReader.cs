using Microsoft.QualityTools.Testing.Fakes.Shims;
using System;
using System.Diagnostics;
using System.Drawing;

namespace ZXing.Fakes
{
    /// <summary>
    /// Shim type for <see cref="ZXing.BarcodeReader" />.
    /// </summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de BarcodeReader")]
    [ShimClass(typeof(ZXing.BarcodeReader))]
    public class ShimBarcodeReader : ShimBase<ZXing.BarcodeReader>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimBarcodeReader" /> class.
        /// </summary>
        public ShimBarcodeReader()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ShimBarcodeReader" /> class
        /// for an existing instance.
        /// </summary>
        /// <param name="instance">The instance to shim.</param>
        public ShimBarcodeReader(ZXing.BarcodeReader instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Sets the stub behavior to <see cref="ShimBehaviors.CurrentProxy" />
        /// for all methods of the <see cref="ZXing.BarcodeReader" /> type.
        /// </summary>
        public static void BehaveAsCurrent() { ShimBehaviors.AttachToType(typeof(ZXing.BarcodeReader), ShimBehaviors.CurrentProxy); }
        /// <summary>
        /// Sets the stub behavior to <see cref="ShimBehaviors.NotImplemented" />
        /// for all methods of the <see cref="ZXing.BarcodeReader" /> type.
        /// </summary>
        public static void BehaveAsNotImplemented() { ShimBehaviors.AttachToType(typeof(ZXing.BarcodeReader), ShimBehaviors.NotImplemented); }
        /// <summary>
        /// Sets the stub behavior for all methods of the <see cref="ZXing.BarcodeReader" /> type.
        /// </summary>
        public static IShimBehavior Behavior
        {
            // This attaches the behaviour to the whole type, so it affects every BarcodeReader
            // method without its own shim delegate.
            set { ShimBehaviors.AttachToType(typeof(ZXing.BarcodeReader), value); }
        }

        /// <summary>
        /// Binds the current <see cref="ZXing.BarcodeReader" /> instance to another object.
        /// </summary>
        /// <param name="target">The object to bind the current instance to.</param>
        /// <exception cref="ArgumentNullException">The <paramref name="target" /> is <b>null</b>.</exception>
        /// <returns>The current ShimZXing.BarcodeReader instance, after binding of <paramref name="target" />.</returns>
        public ShimBarcodeReader Bind(IBarcodeReader target)
        {
            // A null target is rejected before anything is bound, so a failed call leaves the shim
            // unchanged.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            else
            {
                // The third type argument names the interface whose methods are routed to target.
                // Calls through other interfaces are not routed unless their own Bind overload is
                // also called.
                ShimRuntime.Bind<ZXing.BarcodeReader, ShimBarcodeReader, ZXing.IBarcodeReader>(this, target);
                // Returning this lets several Bind calls be chained on one shim.
                return this;
            }
        }

        /// <summary>
        /// Binds the current <see cref="ZXing.BarcodeReader" /> instance to another object.
        /// </summary>
        /// <param name="target">The object to bind the current instance to.</param>
        /// <exception cref="ArgumentNullException">The <paramref name="target" /> is <b>null</b>.</exception>
        /// <returns>The current ShimZXing.BarcodeReader instance, after binding of <paramref name="target" />.</returns>
        public ShimBarcodeReader Bind(IMultipleBarcodeReader target)
        {
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            else
            {
                ShimRuntime.Bind<ZXing.BarcodeReader, ShimBarcodeReader, ZXing.IMultipleBarcodeReader>(this, target);
                return this;
            }
        }

        /// <summary>
        /// Binds the current <see cref="ZXing.BarcodeReader" /> instance to another object.
        /// </summary>
        /// <param name="target">The object to bind the current instance to.</param>
        /// <exception cref="ArgumentNullException">The <paramref name="target" /> is <b>null</b>.</exception>
        /// <returns>The current ShimZXing.BarcodeReader instance, after binding of <paramref name="target" />.</returns>
        public ShimBarcodeReader Bind(IBarcodeReaderGeneric<Bitmap> target)
        {
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            else
            {
                // The Bitmap type argument ties this overload to the Bitmap form of the generic
                // reader interface, so a target built for another image type cannot be passed
                // here.
                ShimRuntime.Bind<ZXing.BarcodeReader, ShimBarcodeReader, ZXing.IBarcodeReaderGeneric<Bitmap>>(this, target);
                return this;
            }
        }

        /// <summary>
        /// Binds the current <see cref="ZXing.BarcodeReader" /> instance to another object.
        /// </summary>
        /// <param name="target">The object to bind the current instance to.</param>
        /// <exception cref="ArgumentNullException">The <paramref name="target" /> is <b>null</b>.</exception>
        /// <returns>The current ShimZXing.BarcodeReader instance, after binding of <paramref name="target" />.</returns>
        public ShimBarcodeReader Bind(IMultipleBarcodeReaderGeneric<Bitmap> target)
        {
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }
            else
            {
                ShimRuntime.Bind<ZXing.BarcodeReader, ShimBarcodeReader, ZXing.IMultipleBarcodeReaderGeneric<Bitmap>>(this, target);
                return this;
            }
        }

        /// <summary>
        /// Sets the stub delegate that implements the constructor or one of its overloads.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.BarcodeReader> Constructor
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The empty type array matches only the parameterless constructor. The other
                // constructor overloads need their own setters, because each setter is looked up
                // by its exact parameter list.
                ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.BarcodeReader), null, ".ctor", typeof(void), new Type[0]);
            }
        }

        /// <summary>
        /// Sets the stub delegate that implements the constructor or one of its overloads.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.BarcodeReader, ZXing.Reader, System.Func<System.Drawing.Bitmap, ZXing.LuminanceSource>, System.Func<ZXing.LuminanceSource, ZXing.Binarizer>> ConstructorReaderFuncOfBitmapLuminanceSourceFuncOfLuminanceSourceBinarizer
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The types must list the constructor's parameters in declaration order. They must
                // also match the delegate's parameters after its first one, which receives the
                // instance being constructed.
                ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.BarcodeReader), null, ".ctor", typeof(void), new Type[] { typeof(ZXing.Reader), typeof(System.Func<System.Drawing.Bitmap, ZXing.LuminanceSource>), typeof(System.Func<ZXing.LuminanceSource, ZXing.Binarizer>) });
            }
        }

        /// <summary>
        /// Sets the stub delegate that implements the constructor or one of its overloads.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.BarcodeReader, ZXing.Reader, System.Func<System.Drawing.Bitmap, ZXing.LuminanceSource>, System.Func<ZXing.LuminanceSource, ZXing.Binarizer>, System.Func<byte[], int, int, ZXing.RGBLuminanceSource.BitmapFormat, ZXing.LuminanceSource>> ConstructorReaderFuncOfBitmapLuminanceSourceFuncOfLuminanceSourceBinarizerFuncOfByteArrayInt32Int32RGBLuminanceSourceBitmapFormatLuminanceSource
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // This is the four-argument overload. The extra Func type, with its BitmapFormat
                // parameter, is what tells it apart from the three-argument setter, so both lists
                // must stay in step with the real signatures.
                ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.BarcodeReader), null, ".ctor", typeof(void), new Type[] { typeof(ZXing.Reader), typeof(System.Func<System.Drawing.Bitmap, ZXing.LuminanceSource>), typeof(System.Func<ZXing.LuminanceSource, ZXing.Binarizer>), typeof(System.Func<byte[], int, int, ZXing.RGBLuminanceSource.BitmapFormat, ZXing.LuminanceSource>) });
            }
        }

        /// <summary>
        /// Sets the stub delegate that implements the static constructor or one of its overloads.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", 40)]
            set
            {
                // The static constructor is non-public and takes no instance, so it is registered
                // as a non-public static with a plain Action delegate.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.BarcodeReader), ".cctor", typeof(void), new Type[0]);
            }
        }

        /// <summary>
        /// Sets the stub delegate that implements the &lt;.cctor&gt;b__6 or one of its overloads.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Drawing.Bitmap, ZXing.LuminanceSource> _cctorb__6Bitmap
        {
            [ShimMethod("<.cctor>b__6", 40)]
            set
            {
                // The member name must match this string exactly, angle brackets included. The
                // declared return type and the single Bitmap parameter must agree with the Func
                // delegate, or the setter cannot be resolved.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.BarcodeReader), "<.cctor>b__6", typeof(ZXing.LuminanceSource), new Type[] { typeof(System.Drawing.Bitmap) });
            }
        }
    }
}
