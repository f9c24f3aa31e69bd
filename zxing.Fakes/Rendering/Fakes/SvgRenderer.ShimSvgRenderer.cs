using System;
using System.Drawing;
using ZXing.Common;

namespace ZXing.Rendering.Fakes
{
    /// <summary>
    /// Shim class for ZXing.Rendering.SvgRenderer.
    /// </summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Rendering.SvgRenderer))]
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de SvgRenderer")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class ShimSvgRenderer : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Rendering.SvgRenderer>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimSvgRenderer"/> class.
        /// </summary>
        public ShimSvgRenderer()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ShimSvgRenderer"/> class.
        /// </summary>
        /// <param name="instance">The instance of the type that is shimmed.</param>
        public ShimSvgRenderer(global::ZXing.Rendering.SvgRenderer instance)
            : base(instance)
        {
        }

        /// <summary>
        /// Binds the shim to a specific instance.
        /// </summary>
        /// <param name="target">The instance to bind this shim to.</param>
        public ShimSvgRenderer Bind(global::ZXing.Rendering.IBarcodeRenderer<global::ZXing.Rendering.SvgRenderer.SvgImage> target)
        {
            if (target == null)
            {
                // A null target throws here, before anything is handed to the runtime, so a failed
                // call changes nothing.
                throw new global::System.ArgumentNullException("target");
            }

            // The runtime is given this shim, the target and the IBarcodeRenderer<SvgImage>
            // interface together. This runs only after the null check, so a null target never
            // reaches it.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.Rendering.SvgRenderer, global::ZXing.Rendering.Fakes.ShimSvgRenderer, global::ZXing.Rendering.IBarcodeRenderer<global::ZXing.Rendering.SvgRenderer.SvgImage>>(this, target);

            // Returns the same shim so that further detours can be set in one expression.
            return this;
        }
        /// <summary>
        /// Gets or sets the behavior of the shim.
        /// </summary>
        /// <value>The shim behavior.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Sets what happens on SvgRenderer members that have no detour of their own, for
                // all instances, not just this one. Only a setter exists, so the previous
                // behaviour cannot be read back from here to restore it.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Rendering.SvgRenderer), value);
            }

        }

        /// <summary>
        /// Sets the shim behavior to <see cref="global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented"/>.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // After this, SvgRenderer members without a detour throw instead of running the real
            // code. A test therefore fails loudly when it reaches a member it did not plan for.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the shim behaviour to <see cref="global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy"/>.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // This defers to whatever shim behaviour is current when the call happens, instead of
            // fixing one now.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Gets or sets the Background behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::System.Drawing.Color}"/> to use when calling get_Background.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Drawing.Color> BackgroundGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Background", 20)]
            set
            {
                // Uncurrify turns the instance-less delegate into one that also takes the
                // SvgRenderer, and this.Instance limits the detour to the object this shim wraps.
                // Other SvgRenderer objects keep their real getter. Like every detour here, it
                // takes effect only inside a ShimsContext.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer, global::System.Drawing.Color>(value), typeof(global::ZXing.Rendering.SvgRenderer), (object)this.Instance, "get_Background", typeof(global::System.Drawing.Color), new global::System.Type[]{});
            }
        }

        /// <summary>
        /// Sets the Background behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::System.Drawing.Color}"/> to use when calling set_Background.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Drawing.Color> BackgroundSetColor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Background", 20)]
            set
            {
                // Registered with a Color parameter and a void return, matching the property
                // setter. The getter and setter are detoured independently, so shimming one leaves
                // the other running the real code.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer, global::System.Drawing.Color>(value), typeof(global::ZXing.Rendering.SvgRenderer), (object)this.Instance, "set_Background", typeof(void), new global::System.Type[]{typeof(global::System.Drawing.Color)});
            }
        }

        /// <summary>
        /// Sets the Constructor behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action"/> to use when calling Constructor.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer> Constructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Passing null as the instance makes this constructor detour apply to every
                // SvgRenderer created while shims are active. The delegate receives the new object
                // as its only argument, so it can initialise it in place of the real constructor
                // body.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), (object)null, ".ctor", typeof(void), new global::System.Type[]{});
            }
        }

        /// <summary>
        /// Sets the Create behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::ZXing.Rendering.SvgRenderer.SvgImage,global::ZXing.Common.BitMatrix,global::ZXing.BarcodeFormat,System.String,global::ZXing.Common.EncodingOptions}"/> to use when calling Create.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer.SvgImage, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Common.EncodingOptions> CreateSvgRendererSvgImageBitMatrixBarcodeFormatStringEncodingOptions
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Create", 36)]
            set
            {
                // Create is not public, so it is registered through the non-public instance entry
                // point; the public one would not find it. The detour is scoped to this.Instance
                // only.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer, global::ZXing.Rendering.SvgRenderer.SvgImage, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Common.EncodingOptions>(value), typeof(global::ZXing.Rendering.SvgRenderer), (object)this.Instance, "Create", typeof(void), new global::System.Type[]{typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(System.String), typeof(global::ZXing.Common.EncodingOptions)});
            }
        }

        /// <summary>
        /// Sets the AppendDarkCell behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::ZXing.Rendering.SvgRenderer.SvgImage,global::ZXing.Common.BitMatrix,global::System.Int32,global::System.Int32}"/> to use when calling AppendDarkCell.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer.SvgImage, global::ZXing.Common.BitMatrix, System.Int32, System.Int32> AppendDarkCellSvgRendererSvgImageBitMatrixInt32Int32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("AppendDarkCell", 40)]
            set
            {
                // AppendDarkCell is static and non-public, so no instance is passed, and the
                // delegate replaces it for every caller. For the same reason the delegate takes no
                // SvgRenderer argument.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), "AppendDarkCell", typeof(void), new global::System.Type[]{typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), typeof(global::ZXing.Common.BitMatrix), typeof(System.Int32), typeof(System.Int32)});
            }
        }

        /// <summary>
        /// Sets the FindMaximumRectangle behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutAction{global::ZXing.Common.BitMatrix,global::ZXing.Common.BitMatrix,System.Int32,System.Int32,System.Int32,System.Int32}"/> to use when calling FindMaximumRectangle.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutAction<global::ZXing.Common.BitMatrix, global::ZXing.Common.BitMatrix, System.Int32, System.Int32, System.Int32, System.Int32> FindMaximumRectangleBitMatrixBitMatrixInt32Int32Int32Int32Out
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("FindMaximumRectangle", 40)]
            set
            {
                // The last signature entry is Int32 by reference, matching the out parameter; a
                // plain Int32 there would describe a different signature and this method would not
                // be selected. The five types must stay in the method's declared order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), "FindMaximumRectangle", typeof(void), new global::System.Type[]{typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.Common.BitMatrix), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32).MakeByRefType()});
            }
        }

        /// <summary>
        /// Gets or sets the Foreground behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::System.Drawing.Color}"/> to use when calling get_Foreground.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Drawing.Color> ForegroundGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Foreground", 20)]
            set
            {
                // Scoped to this.Instance, like the Background getter. The Foreground setter is
                // detoured separately.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer, global::System.Drawing.Color>(value), typeof(global::ZXing.Rendering.SvgRenderer), (object)this.Instance, "get_Foreground", typeof(global::System.Drawing.Color), new global::System.Type[]{});
            }
        }

        /// <summary>
        /// Sets the Foreground behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::System.Drawing.Color}"/> to use when calling set_Foreground.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Drawing.Color> ForegroundSetColor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Foreground", 20)]
            set
            {
                // Only the setter is replaced. Unless the delegate also feeds ForegroundGet, reads
                // still go to the real getter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer, global::System.Drawing.Color>(value), typeof(global::ZXing.Rendering.SvgRenderer), (object)this.Instance, "set_Foreground", typeof(void), new global::System.Type[]{typeof(global::System.Drawing.Color)});
            }
        }

        /// <summary>
        /// Sets the Render behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::ZXing.Common.BitMatrix,global::ZXing.BarcodeFormat,System.String,global::ZXing.Rendering.SvgRenderer.SvgImage}"/> to use when calling Render.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Rendering.SvgRenderer.SvgImage> RenderBitMatrixBarcodeFormatString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Render", 20)]
            set
            {
                // Both Render overloads are registered under the same name. Only this Type array,
                // with three entries, tells the runtime which overload to detour, so it must stay
                // in step with the delegate's parameter list.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Rendering.SvgRenderer.SvgImage>(value), typeof(global::ZXing.Rendering.SvgRenderer), (object)this.Instance, "Render", typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), new global::System.Type[]{typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(System.String)});
            }
        }

        /// <summary>
        /// Sets the Render behavior.
        /// </summary>
        /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::ZXing.Common.BitMatrix,global::ZXing.BarcodeFormat,System.String,global::ZXing.Common.EncodingOptions,global::ZXing.Rendering.SvgRenderer.SvgImage}"/> to use when calling Render.
        /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Common.EncodingOptions, global::ZXing.Rendering.SvgRenderer.SvgImage> RenderBitMatrixBarcodeFormatStringEncodingOptions
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Render", 20)]
            set
            {
                // This shares the method name with the three-parameter overload; the fourth entry,
                // EncodingOptions, is what selects this one. A test that replaces only one
                // overload still reaches the real code through the other.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Common.EncodingOptions, global::ZXing.Rendering.SvgRenderer.SvgImage>(value), typeof(global::ZXing.Rendering.SvgRenderer), (object)this.Instance, "Render", typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), new global::System.Type[]{typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(System.String), typeof(global::ZXing.Common.EncodingOptions)});
            }
        }
        /// <summary>
        /// Provides access to static interface members of type <see cref="global::ZXing.Rendering.SvgRenderer"/> for
        /// instances that are shimmed by <see cref="ShimSvgRenderer"/>.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Provides access to the behavior of SvgRenderer.get_Background() for all instances of object type SvgRenderer.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::System.Drawing.Color}"/> to use when calling get_Background.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Rendering.SvgRenderer, global::System.Drawing.Color> BackgroundGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Background", 20)]
                set
                {
                    // A null instance makes this getter detour apply to every SvgRenderer. That is
                    // why the delegate takes the renderer as its first argument and is not
                    // uncurried.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), null, "get_Background", typeof(global::System.Drawing.Color), new global::System.Type[]{});
                }
            }
            /// <summary>
            /// Provides access to the behavior of SvgRenderer.set_Background(Color) for all instances of object type SvgRenderer.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::System.Drawing.Color}"/> to use when calling set_Background.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer, global::System.Drawing.Color> BackgroundSetColor
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Background", 20)]
                set
                {
                    // This applies to all instances; the delegate receives the renderer first,
                    // then the colour being assigned.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), null, "set_Background", typeof(void), new global::System.Type[]{typeof(global::System.Drawing.Color)});
                }
            }
            /// <summary>
            /// Provides access to the behavior of SvgRenderer.Create(SvgImage,BitMatrix,BarcodeFormat,String,EncodingOptions) for all instances of object type SvgRenderer.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::ZXing.Rendering.SvgRenderer.SvgImage,global::ZXing.Common.BitMatrix,global::ZXing.BarcodeFormat,System.String,global::ZXing.Common.EncodingOptions}"/> to use when calling Create.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer, global::ZXing.Rendering.SvgRenderer.SvgImage, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Common.EncodingOptions> CreateSvgRendererSvgImageBitMatrixBarcodeFormatStringEncodingOptions
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Create", 36)]
                set
                {
                    // A non-public instance entry point with no instance: every SvgRenderer's
                    // Create call is redirected. The delegate receives the renderer first, then
                    // the five original arguments in order.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), null, "Create", typeof(void), new global::System.Type[]{typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(System.String), typeof(global::ZXing.Common.EncodingOptions)});
                }
            }
            /// <summary>
            /// Provides access to the behavior of SvgRenderer.get_Foreground() for all instances of object type SvgRenderer.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::System.Drawing.Color}"/> to use when calling get_Foreground.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Rendering.SvgRenderer, global::System.Drawing.Color> ForegroundGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Foreground", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), null, "get_Foreground", typeof(global::System.Drawing.Color), new global::System.Type[]{});
                }
            }
            /// <summary>
            /// Provides access to the behavior of SvgRenderer.set_Foreground(Color) for all instances of object type SvgRenderer.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::System.Drawing.Color}"/> to use when calling set_Foreground.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer, global::System.Drawing.Color> ForegroundSetColor
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Foreground", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), null, "set_Foreground", typeof(void), new global::System.Type[]{typeof(global::System.Drawing.Color)});
                }
            }
            /// <summary>
            /// Provides access to the behavior of SvgRenderer.Render(BitMatrix,BarcodeFormat,String) for all instances of object type SvgRenderer.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::ZXing.Common.BitMatrix,global::ZXing.BarcodeFormat,System.String,global::ZXing.Rendering.SvgRenderer.SvgImage}"/> to use when calling Render.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Rendering.SvgRenderer, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Rendering.SvgRenderer.SvgImage> RenderBitMatrixBarcodeFormatString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Render", 20)]
                set
                {
                    // This is the all-instances form of the three-parameter Render. The Type
                    // array, not the name, keeps it apart from the four-parameter overload below.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), null, "Render", typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), new global::System.Type[]{typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(System.String)});
                }
            }
            /// <summary>
            /// Provides access to the behavior of SvgRenderer.Render(BitMatrix,BarcodeFormat,String,EncodingOptions) for all instances of object type SvgRenderer.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::ZXing.Common.BitMatrix,global::ZXing.BarcodeFormat,System.String,global::ZXing.Common.EncodingOptions,global::ZXing.Rendering.SvgRenderer.SvgImage}"/> to use when calling Render.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Rendering.SvgRenderer, global::ZXing.Common.BitMatrix, global::ZXing.BarcodeFormat, System.String, global::ZXing.Common.EncodingOptions, global::ZXing.Rendering.SvgRenderer.SvgImage> RenderBitMatrixBarcodeFormatStringEncodingOptions
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Render", 20)]
                set
                {
                    // The four-entry Type array selects the overload that takes EncodingOptions;
                    // the delegate gets the renderer first.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer), null, "Render", typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), new global::System.Type[]{typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.BarcodeFormat), typeof(System.String), typeof(global::ZXing.Common.EncodingOptions)});
                }
            }
        }

        /// <summary>
        /// Shim class for ZXing.Rendering.SvgRenderer+SvgImage.
        /// </summary>
        [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Rendering.SvgRenderer.SvgImage))]
        [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de SvgImage")]
        public class ShimSvgImage : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Rendering.SvgRenderer.SvgImage>
        {
            /// <summary>
            /// Initializes a new instance of the <see cref="ShimSvgImage"/> class.
            /// </summary>
            public ShimSvgImage()
            {
            }

            /// <summary>
            /// Initializes a new instance of the <see cref="ShimSvgImage"/> class.
            /// </summary>
            /// <param name="instance">The instance of the type that is shimmed.</param>
            public ShimSvgImage(global::ZXing.Rendering.SvgRenderer.SvgImage instance)
                : base(instance)
            {
            }

            /// <summary>
            /// Gets or sets the behavior of the shim.
            /// </summary>
            /// <value>The shim behavior.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
            {
                set
                {
                    // This attaches to SvgImage only. A behaviour set through ShimSvgRenderer does
                    // not cover SvgImage members, which need their own.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), value);
                }

            }

            /// <summary>
            /// Sets the shim behavior to <see cref="global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented"/>.
            /// </summary>
            public static void BehaveAsNotImplemented()
            {
                // From here on, SvgImage members without a detour throw rather than run the real
                // code.
                Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
            }

            /// <summary>
            /// Sets the shim behaviour to <see cref="global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy"/>.
            /// </summary>
            public static void BehaveAsCurrent()
            {
                Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
            }

            /// <summary>
            /// Sets the ConvertAlpha behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::System.Drawing.Color,System.Double}"/> to use when calling ConvertAlpha.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Drawing.Color, System.Double> ConvertAlphaColor
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ConvertAlpha", 40)]
                set
                {
                    // ConvertAlpha is static and non-public. The Double return type is part of the
                    // registered signature and must match for the method to be found.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), "ConvertAlpha", typeof(global::System.Double), new global::System.Type[]{typeof(global::System.Drawing.Color)});
                }
            }

            /// <summary>
            /// Sets the AddEnd behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action"/> to use when calling AddEnd.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action AddEnd
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("AddEnd", 36)]
                set
                {
                    // AddEnd takes no arguments. Uncurrify adds the SvgImage so that the detour
                    // fires only for this.Instance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer.SvgImage>(value), typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), (object)this.Instance, "AddEnd", typeof(void), new global::System.Type[]{});
                }
            }

            /// <summary>
            /// Sets the AddHeader behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action"/> to use when calling AddHeader.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action AddHeader
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("AddHeader", 36)]
                set
                {
                    // This is scoped to this.Instance like AddEnd, so other images still write
                    // their real header.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer.SvgImage>(value), typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), (object)this.Instance, "AddHeader", typeof(void), new global::System.Type[]{});
                }
            }

            /// <summary>
            /// Sets the AddRec behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::System.Int32,global::System.Int32,global::System.Int32,global::System.Int32}"/> to use when calling AddRec.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32, System.Int32, System.Int32, System.Int32> AddRecInt32Int32Int32Int32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("AddRec", 36)]
                set
                {
                    // The four Int32 values reach the delegate in AddRec's declared order. Since
                    // all four share a type, the signature cannot catch a delegate that reads them
                    // in a different order.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer.SvgImage, System.Int32, System.Int32, System.Int32, System.Int32>(value), typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), (object)this.Instance, "AddRec", typeof(void), new global::System.Type[]{typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32)});
                }
            }

            /// <summary>
            /// Sets the AddTag behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::System.Int32,global::System.Int32,global::System.Int32,global::System.Int32,global::System.Drawing.Color,global::System.Drawing.Color}"/> to use when calling AddTag.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32, System.Int32, System.Int32, System.Int32, global::System.Drawing.Color, global::System.Drawing.Color> AddTagInt32Int32Int32Int32ColorColor
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("AddTag", 36)]
                set
                {
                    // Both Color entries have the same type, so the signature cannot tell them
                    // apart. Which delegate argument receives which colour depends only on
                    // AddTag's own parameter order, and swapping the two would go unnoticed at
                    // registration.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer.SvgImage, System.Int32, System.Int32, System.Int32, System.Int32, global::System.Drawing.Color, global::System.Drawing.Color>(value), typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), (object)this.Instance, "AddTag", typeof(void), new global::System.Type[]{typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(global::System.Drawing.Color), typeof(global::System.Drawing.Color)});
                }
            }

            /// <summary>
            /// Sets the GetBackgroundStyle behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::System.Drawing.Color,System.String}"/> to use when calling GetBackgroundStyle.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Drawing.Color, System.String> GetBackgroundStyleColor
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("GetBackgroundStyle", 40)]
                set
                {
                    // This is static and non-public, so it is registered without an instance. The
                    // String return type is part of the signature.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), "GetBackgroundStyle", typeof(global::System.String), new global::System.Type[]{typeof(global::System.Drawing.Color)});
                }
            }

            /// <summary>
            /// Sets the GetColorRgb behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::System.Drawing.Color,System.String}"/> to use when calling GetColorRgb.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Drawing.Color, System.String> GetColorRgbColor
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("GetColorRgb", 40)]
                set
                {
                    // This is registered like GetBackgroundStyle. The two differ only by name,
                    // since both take a Color and return a String.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), "GetColorRgb", typeof(global::System.String), new global::System.Type[]{typeof(global::System.Drawing.Color)});
                }
            }

            /// <summary>
            /// Sets the GetColorRgba behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{global::System.Drawing.Color,System.String}"/> to use when calling GetColorRgba.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Drawing.Color, System.String> GetColorRgbaColor
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("GetColorRgba", 40)]
                set
                {
                    // This is a separate method from GetColorRgb. Detouring one leaves the other
                    // running the real code.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), "GetColorRgba", typeof(global::System.String), new global::System.Type[]{typeof(global::System.Drawing.Color)});
                }
            }

            /// <summary>
            /// Sets the Constructor behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action"/> to use when calling Constructor.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer.SvgImage> Constructor
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
                set
                {
                    // A null instance makes this apply to every SvgImage created through the
                    // parameterless constructor while shims are active. The delegate receives the
                    // object under construction, so it can set state in place of the real body.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), (object)null, ".ctor", typeof(void), new global::System.Type[]{});
                }
            }

            /// <summary>
            /// Sets the Constructor behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::System.String}"/> to use when calling Constructor.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer.SvgImage, System.String> ConstructorString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
                set
                {
                    // Both constructors are registered as ".ctor"; the single String entry is what
                    // separates this one from the parameterless constructor. With a null instance,
                    // every SvgImage built through this overload runs the delegate, which receives
                    // the new object and the string.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), (object)null, ".ctor", typeof(void), new global::System.Type[]{typeof(System.String)});
                }
            }

            /// <summary>
            /// Sets the get_Content behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}"/> to use when calling get_Content.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> ContentGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Content", 20)]
                set
                {
                    // The getter is detoured for this.Instance only. The Content setter is
                    // independent.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer.SvgImage, System.String>(value), typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), (object)this.Instance, "get_Content", typeof(System.String), new global::System.Type[]{});
                }
            }

            /// <summary>
            /// Sets the set_Content behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.String}"/> to use when calling set_Content.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.String> ContentSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Content", 20)]
                set
                {
                    // Only set_Content is replaced. Reads through get_Content still run the real
                    // getter unless ContentGet is also set.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer.SvgImage, System.String>(value), typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), (object)this.Instance, "set_Content", typeof(void), new global::System.Type[]{typeof(System.String)});
                }
            }

            /// <summary>
            /// Sets the ToString behavior.
            /// </summary>
            /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}"/> to use when calling ToString.
            /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
            public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String> ToString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
                set
                {
                    // This detours ToString for the wrapped image only; other SvgImage objects
                    // keep their own ToString.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Rendering.SvgRenderer.SvgImage, System.String>(value), typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), (object)this.Instance, "ToString", typeof(System.String), new global::System.Type[]{});
                }
            }
            /// <summary>
            /// Provides access to static interface members of type <see cref="global::ZXing.Rendering.SvgRenderer.SvgImage"/> for
            /// instances that are shimmed by <see cref="ShimSvgImage"/>.
            /// </summary>
            public static class AllInstances
            {
                /// <summary>
                /// Provides access to the behavior of SvgImage.AddEnd() for all instances of object type SvgImage.
                /// </summary>
                /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action"/> to use when calling AddEnd.
                /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer.SvgImage> AddEnd
                {
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("AddEnd", 36)]
                    set
                    {
                        // A null instance applies this to every SvgImage. The delegate receives
                        // the image as its only argument.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), null, "AddEnd", typeof(void), new global::System.Type[]{});
                    }
                }
                /// <summary>
                /// Provides access to the behavior of SvgImage.AddHeader() for all instances of object type SvgImage.
                /// </summary>
                /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action"/> to use when calling AddHeader.
                /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer.SvgImage> AddHeader
                {
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("AddHeader", 36)]
                    set
                    {
                        // This applies to all images; per-image detours are set through the
                        // instance property of the same name.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), null, "AddHeader", typeof(void), new global::System.Type[]{});
                    }
                }
                /// <summary>
                /// Provides access to the behavior of SvgImage.AddRec(Int32,Int32,Int32,Int32) for all instances of object type SvgImage.
                /// </summary>
                /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::System.Int32,global::System.Int32,global::System.Int32,global::System.Int32}"/> to use when calling AddRec.
                /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer.SvgImage, System.Int32, System.Int32, System.Int32, System.Int32> AddRecInt32Int32Int32Int32
                {
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("AddRec", 36)]
                    set
                    {
                        // The delegate gets the image first, then the four Int32 values in
                        // declared order.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), null, "AddRec", typeof(void), new global::System.Type[]{typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32)});
                    }
                }
                /// <summary>
                /// Provides access to the behavior of SvgImage.AddTag(Int32,Int32,Int32,Int32,Color,Color) for all instances of object type SvgImage.
                /// </summary>
                /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{global::System.Int32,global::System.Int32,global::System.Int32,global::System.Int32,global::System.Drawing.Color,global::System.Drawing.Color}"/> to use when calling AddTag.
                /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer.SvgImage, System.Int32, System.Int32, System.Int32, System.Int32, global::System.Drawing.Color, global::System.Drawing.Color> AddTagInt32Int32Int32Int32ColorColor
                {
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("AddTag", 36)]
                    set
                    {
                        // The delegate gets the image first. The two Color arguments follow in
                        // AddTag's own order, which the signature cannot verify.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), null, "AddTag", typeof(void), new global::System.Type[]{typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(global::System.Drawing.Color), typeof(global::System.Drawing.Color)});
                    }
                }
                /// <summary>
                /// Provides access to the behavior of SvgImage.get_Content() for all instances of object type SvgImage.
                /// </summary>
                /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}"/> to use when calling get_Content.
                /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Rendering.SvgRenderer.SvgImage, System.String> ContentGet
                {
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Content", 20)]
                    set
                    {
                        // This is the all-instances getter; the delegate receives the image and
                        // returns the content string.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), null, "get_Content", typeof(System.String), new global::System.Type[]{});
                    }
                }
                /// <summary>
                /// Provides access to the behavior of SvgImage.set_Content(String) for all instances of object type SvgImage.
                /// </summary>
                /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.String}"/> to use when calling set_Content.
                /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Rendering.SvgRenderer.SvgImage, System.String> ContentSetString
                {
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Content", 20)]
                    set
                    {
                        // The delegate receives the image and the string being assigned, for every
                        // SvgImage.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), null, "set_Content", typeof(void), new global::System.Type[]{typeof(System.String)});
                    }
                }
                /// <summary>
                /// Provides access to the behavior of SvgImage.ToString() for all instances of object type SvgImage.
                /// </summary>
                /// <value>The <see cref="global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}"/> to use when calling ToString.
                /// Assign <see langword="null"/> to any of the parameters to call the base method on the instance.</value>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Rendering.SvgRenderer.SvgImage, System.String> ToString01
                {
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
                    set
                    {
                        // Exposed as ToString01. It detours SvgImage.ToString for all instances,
                        // with the image passed first.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.Rendering.SvgRenderer.SvgImage), null, "ToString", typeof(System.String), new global::System.Type[]{});
                    }
                }
            }
        }
    }
}
