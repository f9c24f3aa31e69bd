namespace ZXing.Rendering.Fakes
{
    using global::System;
    using global::System.Diagnostics;
    
    using global::Microsoft.QualityTools.Testing.Fakes.Shims;
    using global::System.Drawing;
    using global::ZXing;
    using global::ZXing.Common;

    /// <summary>
    /// Shim for the <see cref="global::ZXing.Rendering.BitmapRenderer"/> type.
    /// </summary>
    [DebuggerNonUserCode]
    [ShimClass(typeof(global::ZXing.Rendering.BitmapRenderer))]
    [DebuggerDisplay("Shim de BitmapRenderer")]
    public class ShimBitmapRenderer : ShimBase<BitmapRenderer>
    {
            /// <summary>
            /// Constructs a new shim instance.
            /// </summary>
            public ShimBitmapRenderer()
            {
            }
 
            /// <summary>
            /// Constructs a new shim instance.
            /// </summary>
            public ShimBitmapRenderer(BitmapRenderer instance) : base (instance) {}
            /// <summary>
            /// Sets the shim behavior of the constructor to the specified action.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BitmapRenderer> Constructor
            {
                [ShimMethodAttribute(".ctor", 20)]
                set
                {
                    // There is no renderer yet when a constructor runs, so the instance argument
                    // is null and the detour applies to every construction of BitmapRenderer. The
                    // delegate receives the new object as its only argument.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitmapRenderer), null, ".ctor", typeof(void));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the Background property.
            /// </summary>
            /// <value>A func delegate that will handle calls to the Background property.</value>
            public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Drawing.Color> BackgroundGet
            {
                // The Func takes no renderer because the target instance is already fixed by this
                // shim. The AllInstances form of the same property takes the renderer explicitly.
                [ShimMethodAttribute("get_Background", 20)]
                set
                {
                    // Uncurrify turns the instance-less delegate into one that also takes the
                    // BitmapRenderer, which the runtime expects. Passing this.Instance limits the
                    // detour to the bound renderer, so other instances keep their own behaviour.
                    ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BitmapRenderer, global::System.Drawing.Color>(value), typeof(BitmapRenderer), this.Instance, "get_Background", typeof(global::System.Drawing.Color));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the Background property.
            /// </summary>
            /// <value>An action delegate that will handle calls to the Background property.</value>
            public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Drawing.Color> BackgroundSetColor
            {
                [ShimMethodAttribute("set_Background", 20)]
                set
                {
                    // Setters return void, so typeof(void) comes before the Color parameter type.
                    // The runtime matches the return type first, then the parameter types in
                    // order.
                    ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BitmapRenderer, global::System.Drawing.Color>(value), typeof(BitmapRenderer), this.Instance, "set_Background", typeof(void), typeof(global::System.Drawing.Color));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the Foreground property.
            /// </summary>
            /// <value>A func delegate that will handle calls to the Foreground property.</value>
            public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Drawing.Color> ForegroundGet
            {
                [ShimMethodAttribute("get_Foreground", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BitmapRenderer, global::System.Drawing.Color>(value), typeof(BitmapRenderer), this.Instance, "get_Foreground", typeof(global::System.Drawing.Color));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the Foreground property.
            /// </summary>
            /// <value>An action delegate that will handle calls to the Foreground property.</value>
            public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Drawing.Color> ForegroundSetColor
            {
                [ShimMethodAttribute("set_Foreground", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BitmapRenderer, global::System.Drawing.Color>(value), typeof(BitmapRenderer), this.Instance, "set_Foreground", typeof(void), typeof(global::System.Drawing.Color));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of Render(global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String).
            /// </summary>
            /// <value>A func delegate that will handle calls to Render(global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String).</value>
            public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, Bitmap> RenderBitMatrixBarcodeFormatString
            {
                [ShimMethodAttribute("Render", 20)]
                set
                {
                    // Both Render overloads register under the same method name, so the runtime
                    // tells them apart only by the return type and parameter type list. That list
                    // must match the three-argument overload exactly, or the detour lands on the
                    // wrong overload or on none.
                    ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BitmapRenderer, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, Bitmap>(value), typeof(BitmapRenderer), this.Instance, "Render", typeof(Bitmap), typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(global::System.String));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of Render(global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, global::ZXing.Common.EncodingOptions).
            /// </summary>
            /// <value>A func delegate that will handle calls to Render(global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, global::ZXing.Common.EncodingOptions).</value>
            public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, global::ZXing.Common.EncodingOptions, Bitmap> RenderBitMatrixBarcodeFormatStringEncodingOptions
            {
                [ShimMethodAttribute("Render", 20)]
                set
                {
                    // Same name as the three-argument overload. The trailing EncodingOptions type
                    // in this list is the only thing that makes this detour apply to the
                    // four-argument Render.
                    ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BitmapRenderer, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, global::ZXing.Common.EncodingOptions, Bitmap>(value), typeof(BitmapRenderer), this.Instance, "Render", typeof(Bitmap), typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(global::System.String), typeof(global::ZXing.Common.EncodingOptions));
                }
            }
            /// <summary>
            /// Sets the shim behavior of the static constructor to the specified action.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
            {
                [ShimMethodAttribute(".cctor", 40)]
                set
                {
                    // The static constructor is non-public and has no instance, so it goes through
                    // the non-public static registration with no target object and only a void
                    // return type. It runs at most once per type, so the shim must be in place
                    // before BitmapRenderer is first touched.
                    ShimRuntime.SetShimNonPublicStatic(value, typeof(BitmapRenderer), ".cctor", typeof(void));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the TextFont property.
            /// </summary>
            /// <value>A func delegate that will handle calls to the TextFont property.</value>
            public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Drawing.Font> TextFontGet
            {
                [ShimMethodAttribute("get_TextFont", 20)]
                set
                {
                    // Only a setter exists, so an installed delegate cannot be read back through
                    // this property. A test must keep its own reference if it needs it later.
                    ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BitmapRenderer, global::System.Drawing.Font>(value), typeof(BitmapRenderer), this.Instance, "get_TextFont", typeof(global::System.Drawing.Font));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the TextFont property.
            /// </summary>
            /// <value>An action delegate that will handle calls to the TextFont property.</value>
            public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Drawing.Font> TextFontSetFont
            {
                [ShimMethodAttribute("set_TextFont", 20)]
                set
                {
                    // The registration mirrors the Background and Foreground setters. The void
                    // return type comes first, then the single Font parameter.
                    ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BitmapRenderer, global::System.Drawing.Font>(value), typeof(BitmapRenderer), this.Instance, "set_TextFont", typeof(void), typeof(global::System.Drawing.Font));
                }
            }
        /// <summary>
        /// Provides fake instances for shims that use the AllInstances approach.
        /// For more information see https://msdn.microsoft.com/en-US/library/hh549176(v=VS.140).aspx#Anchor_5
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Gets or sets the shim implementation of the Background property.
            /// </summary>
            /// <value>A func delegate that will handle calls to the Background property.</value>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BitmapRenderer, global::System.Drawing.Color> BackgroundGet
            {
                [ShimMethodAttribute("get_Background", 20)]
                set
                {
                    // A null instance here means every BitmapRenderer is affected. The delegate
                    // therefore takes the renderer as its first argument instead of having it
                    // bound in.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitmapRenderer), null, "get_Background", typeof(global::System.Drawing.Color));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the Background property.
            /// </summary>
            /// <value>An action delegate that will handle calls to the Background property.</value>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BitmapRenderer, global::System.Drawing.Color> BackgroundSetColor
            {
                [ShimMethodAttribute("set_Background", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitmapRenderer), null, "set_Background", typeof(void), typeof(global::System.Drawing.Color));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the Foreground property.
            /// </summary>
            /// <value>A func delegate that will handle calls to the Foreground property.</value>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BitmapRenderer, global::System.Drawing.Color> ForegroundGet
            {
                [ShimMethodAttribute("get_Foreground", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitmapRenderer), null, "get_Foreground", typeof(global::System.Drawing.Color));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the Foreground property.
            /// </summary>
            /// <value>An action delegate that will handle calls to the Foreground property.</value>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BitmapRenderer, global::System.Drawing.Color> ForegroundSetColor
            {
                [ShimMethodAttribute("set_Foreground", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitmapRenderer), null, "set_Foreground", typeof(void), typeof(global::System.Drawing.Color));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of Render(global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String).
            /// </summary>
            /// <value>A func delegate that will handle calls to Render(global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String).</value>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BitmapRenderer, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, Bitmap> RenderBitMatrixBarcodeFormatString
            {
                [ShimMethodAttribute("Render", 20)]
                set
                {
                    // The parameter type list must match the three-argument Render exactly. It is
                    // also what keeps this detour apart from the four-argument overload registered
                    // below under the same name.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitmapRenderer), null, "Render", typeof(Bitmap), typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(global::System.String));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of Render(global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, global::ZXing.Common.EncodingOptions).
            /// </summary>
            /// <value>A func delegate that will handle calls to Render(global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, global::ZXing.Common.EncodingOptions).</value>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BitmapRenderer, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, global::System.String, global::ZXing.Common.EncodingOptions, Bitmap> RenderBitMatrixBarcodeFormatStringEncodingOptions
            {
                [ShimMethodAttribute("Render", 20)]
                set
                {
                    // The trailing EncodingOptions type selects the four-argument Render. Without
                    // it this would collide with the three-argument registration above.
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitmapRenderer), null, "Render", typeof(Bitmap), typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(global::System.String), typeof(global::ZXing.Common.EncodingOptions));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the TextFont property.
            /// </summary>
            /// <value>A func delegate that will handle calls to the TextFont property.</value>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BitmapRenderer, global::System.Drawing.Font> TextFontGet
            {
                [ShimMethodAttribute("get_TextFont", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitmapRenderer), null, "get_TextFont", typeof(global::System.Drawing.Font));
                }
            }
            /// <summary>
            /// Gets or sets the shim implementation of the TextFont property.
            /// </summary>
            /// <value>An action delegate that will handle calls to the TextFont property.</value>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BitmapRenderer, global::System.Drawing.Font> TextFontSetFont
            {
                [ShimMethodAttribute("set_TextFont", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitmapRenderer), null, "set_TextFont", typeof(void), typeof(global::System.Drawing.Font));
                }
            }
        }

        /// <summary>
        /// Type Behavior
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                // The behaviour governs members of BitmapRenderer that have no shim delegate
                // installed. It is attached to the type, so it reaches every instance, not only
                // the bound one.
                ShimBehaviors.AttachToType(typeof(BitmapRenderer), value);
            }
        }

        /// <summary>
        /// Attaches this shim instance to the specified new target instance.
        /// </summary>
        /// <param name="target">The new target to attach this shim instance to.</param>
        /// <exception cref="System.ArgumentNullException">The target is null.</exception>
        public ShimBitmapRenderer Bind(IBarcodeRenderer<Bitmap> target)
        {
            // The argument is checked before binding so that a null reaches the caller as
            // ArgumentNullException instead of failing inside the runtime.
            if (target == null) throw new ArgumentNullException("target");
            // The IBarcodeRenderer<Bitmap> members of the target are routed through this shim.
            // Returning this lets a test chain further setup onto the same call.
            ShimRuntime.Bind<BitmapRenderer, ShimBitmapRenderer, IBarcodeRenderer<Bitmap>>(this, target);
            return this;
        }

        /// <summary>
        /// Sets the type shim to behave as the current type.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Unshimmed members fall through to the real BitmapRenderer code, so a test can detour
            // only what it needs, such as Render, and keep real colours and fonts.
            Behavior = ShimBehaviors.CurrentProxy; 
        }

        /// <summary>
        /// Sets the shim behavior of the static constructor and all the new instances of the type to <see cref="ShimBehaviors.NotImplemented"/>.
        /// </summary>
        /// <remarks>
        /// This will cause any calls to unshimmed members to throw <see cref="Microsoft.QualityTools.Testing.Fakes.ShimNotImplementedException"/>.
        /// </remarks>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented; 
        }
    }
}
