/*
 * Lets tests replace the constructors, property getters and methods of PlanarYUVLuminanceSource
 * with their own delegates, either for one wrapped object or for the whole type. Every property
 * here can only be set. Each setter passes the delegate to ShimRuntime together with the target
 * type, the member name, the return type and the exact parameter types, which together pick out
 * one member to detour. The per-instance setters use Uncurrify to turn a delegate without a
 * receiver into one whose first argument is the object, and they register it against the wrapped
 * Instance. The constructor setters and everything in AllInstances take the receiver as an
 * explicit first argument and pass null as the instance, so they apply type-wide.
 */
namespace ZXing.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes;
    using System;
    
    
    /// <summary>
    /// Shim type of <see cref="ZXing.PlanarYUVLuminanceSource"/>.
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de PlanarYUVLuminanceSource")]
    [ShimClassAttribute(typeof(ZXing.PlanarYUVLuminanceSource))]
    public class ShimPlanarYUVLuminanceSource : ShimBase<ZXing.PlanarYUVLuminanceSource>
    {
        /// <summary>
        /// Builds the shim without an object given to the base constructor; use the overload below
        /// when the detours should be tied to an existing object.
        /// </summary>
        public ShimPlanarYUVLuminanceSource()
        {
        }
        
        /// <summary>
        /// Wraps an existing object, and the per-instance setters below register their delegates
        /// against it through this.Instance.
        /// </summary>
        public ShimPlanarYUVLuminanceSource(ZXing.PlanarYUVLuminanceSource instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Sets the type-wide Behavior to ShimBehaviors.CurrentProxy through the setter below.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            ShimPlanarYUVLuminanceSource.Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets the type-wide Behavior to ShimBehaviors.NotImplemented, the counterpart of
        /// BehaveAsCurrent.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            ShimPlanarYUVLuminanceSource.Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Write-only, and attached to the whole type rather than to one object, so setting it
        /// affects every instance of PlanarYUVLuminanceSource.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(ZXing.PlanarYUVLuminanceSource), value);
            }
        }
        
        /// <summary>
        /// Detours the non-public constructor taking a byte array and two ints; the delegate gets
        /// the object under construction as its first argument.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PlanarYUVLuminanceSource, byte[], int, int> ConstructorByteArrayInt32Int32
        {
            [ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The instance argument is null because a constructor has no existing receiver,
                // and the Type array must match byte[], int, int exactly or no constructor is
                // selected.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, ".ctor", typeof(void), new Type[] { typeof(byte).MakeArrayType(), typeof(int), typeof(int) });
            }
        }
        
        /// <summary>
        /// Detours the public eight-argument constructor, which differs from the one above by four
        /// more ints and a bool.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PlanarYUVLuminanceSource, byte[], int, int, int, int, int, int, bool> ConstructorByteArrayInt32Int32Int32Int32Int32Int32Boolean
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Registered as public, unlike the three-argument constructor, so the Public and
                // NonPublic calls of ShimRuntime must agree with how each member is declared.
                ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, ".ctor", typeof(void), new Type[] { typeof(byte).MakeArrayType(), typeof(int), typeof(int), typeof(int), typeof(int), typeof(int), typeof(int), typeof(bool) });
            }
        }
        
        /// <summary>
        /// Replaces the non-public CreateLuminanceSource(byte[], int, int) for the wrapped object
        /// only; the delegate has no receiver parameter because this.Instance supplies it.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, ZXing.LuminanceSource> CreateLuminanceSourceByteArrayInt32Int32
        {
            [ShimMethodAttribute("CreateLuminanceSource", 36)]
            set
            {
                // Uncurrify adapts the three-argument delegate into a four-argument one whose
                // first parameter is the PlanarYUVLuminanceSource, the form ShimRuntime needs for
                // an instance member.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<ZXing.PlanarYUVLuminanceSource, byte[], int, int, ZXing.LuminanceSource>(), typeof(ZXing.PlanarYUVLuminanceSource), this.Instance, "CreateLuminanceSource", typeof(ZXing.LuminanceSource), new Type[] { typeof(byte).MakeArrayType(), typeof(int), typeof(int) });
            }
        }
        
        /// <summary>
        /// Detours the CropSupported getter; the runtime name get_CropSupported is the accessor
        /// method behind the property.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CropSupportedGet
        {
            [ShimMethodAttribute("get_CropSupported", 20)]
            set
            {
                // An empty Type array selects the parameterless getter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.PlanarYUVLuminanceSource, bool>(), typeof(ZXing.PlanarYUVLuminanceSource), this.Instance, "get_CropSupported", typeof(bool), new Type[0]);
            }
        }
        
        /// <summary>
        /// Detours the Matrix getter, which returns a byte array.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]> MatrixGet
        {
            [ShimMethodAttribute("get_Matrix", 20)]
            set
            {
                // The return type is given as typeof(byte).MakeArrayType(), the reflection form of
                // byte[], so it matches the getter's signature.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.PlanarYUVLuminanceSource, byte[]>(), typeof(ZXing.PlanarYUVLuminanceSource), this.Instance, "get_Matrix", typeof(byte).MakeArrayType(), new Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_ThumbnailHeight; the same shape as ThumbnailWidthGet below, with only the
        /// accessor name changed.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> ThumbnailHeightGet
        {
            [ShimMethodAttribute("get_ThumbnailHeight", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.PlanarYUVLuminanceSource, int>(), typeof(ZXing.PlanarYUVLuminanceSource), this.Instance, "get_ThumbnailHeight", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>
        /// Detours get_ThumbnailWidth for the wrapped object.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> ThumbnailWidthGet
        {
            [ShimMethodAttribute("get_ThumbnailWidth", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.PlanarYUVLuminanceSource, int>(), typeof(ZXing.PlanarYUVLuminanceSource), this.Instance, "get_ThumbnailWidth", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>
        /// Detours crop(int, int, int, int), which returns a LuminanceSource; all four ints are
        /// listed so this overload is the one chosen.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int, int, ZXing.LuminanceSource> cropInt32Int32Int32Int32
        {
            [ShimMethodAttribute("crop", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.PlanarYUVLuminanceSource, int, int, int, int, ZXing.LuminanceSource>(), typeof(ZXing.PlanarYUVLuminanceSource), this.Instance, "crop", typeof(ZXing.LuminanceSource), new Type[] { typeof(int), typeof(int), typeof(int), typeof(int) });
            }
        }
        
        /// <summary>
        /// Detours getRow(int, byte[]); the delegate gets the row number and the passed array and
        /// returns a byte array.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, byte[], byte[]> getRowInt32ByteArray
        {
            [ShimMethodAttribute("getRow", 20)]
            set
            {
                // Both the return type and the second parameter are built with MakeArrayType so
                // that they match byte[] in the signature.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.PlanarYUVLuminanceSource, int, byte[], byte[]>(), typeof(ZXing.PlanarYUVLuminanceSource), this.Instance, "getRow", typeof(byte).MakeArrayType(), new Type[] { typeof(int), typeof(byte).MakeArrayType() });
            }
        }
        
        /// <summary>
        /// Detours the parameterless renderThumbnail, which returns an int array.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[]> renderThumbnail
        {
            [ShimMethodAttribute("renderThumbnail", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.PlanarYUVLuminanceSource, int[]>(), typeof(ZXing.PlanarYUVLuminanceSource), this.Instance, "renderThumbnail", typeof(int).MakeArrayType(), new Type[0]);
            }
        }
        
        /// <summary>
        /// Detours the non-public void reverseHorizontal(int, int), so an Action is used here
        /// instead of a Func.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, int> reverseHorizontalInt32Int32
        {
            [ShimMethodAttribute("reverseHorizontal", 36)]
            set
            {
                // The return type is typeof(void), and the marker in the attribute above is 36 as
                // on the other non-public registrations, while the public ones use 20.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<ZXing.PlanarYUVLuminanceSource, int, int>(), typeof(ZXing.PlanarYUVLuminanceSource), this.Instance, "reverseHorizontal", typeof(void), new Type[] { typeof(int), typeof(int) });
            }
        }
        
        /// <summary>
        /// Represents the all instances shim class for <see cref="ZXing.PlanarYUVLuminanceSource"/>.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Type-wide variant: the delegate takes the receiving object as its first argument, so
            /// it can tell which instance was called.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PlanarYUVLuminanceSource, byte[], int, int, ZXing.LuminanceSource> CreateLuminanceSourceByteArrayInt32Int32
            {
                [ShimMethodAttribute("CreateLuminanceSource", 36)]
                set
                {
                    // The null instance argument is what makes this registration cover every
                    // object rather than one wrapped Instance.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, "CreateLuminanceSource", typeof(ZXing.LuminanceSource), new Type[] { typeof(byte).MakeArrayType(), typeof(int), typeof(int) });
                }
            }
            
            /// <summary>
            /// Type-wide detour of the CropSupported getter; the delegate gets the object and
            /// returns the bool.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PlanarYUVLuminanceSource, bool> CropSupportedGet
            {
                [ShimMethodAttribute("get_CropSupported", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, "get_CropSupported", typeof(bool), new Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of the Matrix getter.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PlanarYUVLuminanceSource, byte[]> MatrixGet
            {
                [ShimMethodAttribute("get_Matrix", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, "get_Matrix", typeof(byte).MakeArrayType(), new Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_ThumbnailHeight.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PlanarYUVLuminanceSource, int> ThumbnailHeightGet
            {
                [ShimMethodAttribute("get_ThumbnailHeight", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, "get_ThumbnailHeight", typeof(int), new Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_ThumbnailWidth.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PlanarYUVLuminanceSource, int> ThumbnailWidthGet
            {
                [ShimMethodAttribute("get_ThumbnailWidth", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, "get_ThumbnailWidth", typeof(int), new Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of crop; its four ints follow the receiver in the delegate's
            /// parameter list.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PlanarYUVLuminanceSource, int, int, int, int, ZXing.LuminanceSource> cropInt32Int32Int32Int32
            {
                [ShimMethodAttribute("crop", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, "crop", typeof(ZXing.LuminanceSource), new Type[] { typeof(int), typeof(int), typeof(int), typeof(int) });
                }
            }
            
            /// <summary>
            /// Type-wide detour of getRow; the delegate receives the object, the row and the array.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PlanarYUVLuminanceSource, int, byte[], byte[]> getRowInt32ByteArray
            {
                [ShimMethodAttribute("getRow", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, "getRow", typeof(byte).MakeArrayType(), new Type[] { typeof(int), typeof(byte).MakeArrayType() });
                }
            }
            
            /// <summary>
            /// Type-wide detour of renderThumbnail.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PlanarYUVLuminanceSource, int[]> renderThumbnail
            {
                [ShimMethodAttribute("renderThumbnail", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, "renderThumbnail", typeof(int).MakeArrayType(), new Type[0]);
                }
            }
            
            /// <summary>
            /// Type-wide detour of the non-public reverseHorizontal, registered through
            /// SetShimNonPublicInstance like its per-instance counterpart.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PlanarYUVLuminanceSource, int, int> reverseHorizontalInt32Int32
            {
                [ShimMethodAttribute("reverseHorizontal", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PlanarYUVLuminanceSource), null, "reverseHorizontal", typeof(void), new Type[] { typeof(int), typeof(int) });
                }
            }
        }
    }
}
