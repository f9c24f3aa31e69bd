namespace ZXing.QrCode.Fakes
{
		/// <summary>
		/// Shim type for ZXing.QrCode.QRCodeWriter
		/// </summary>
		[global::System.Diagnostics.DebuggerNonUserCode]
		[global::System.Diagnostics.DebuggerDisplay("Shim de QRCodeWriter")]
		[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::ZXing.QrCode.QRCodeWriter))]
		public class ShimQRCodeWriter : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.QrCode.QRCodeWriter>
		{
			
			/// <summary>
			/// Initializes a new instance of the <see cref="ShimQRCodeWriter" /> 
			/// shim class.
			/// </summary>
			public ShimQRCodeWriter()
			{
			}

			/// <summary>
			/// Initializes a new instance of the <see cref="ShimQRCodeWriter" /> shim class 
			/// for an instance of <see cref="ZXing.QrCode.QRCodeWriter"/>.
			/// </summary>
			public ShimQRCodeWriter(global::ZXing.QrCode.QRCodeWriter instance)
				: base(instance)
			{
			}

			/// <summary>Sets the shim behavior to CurrentProxy</summary>
			public static void BehaveAsCurrent()
			{
				// CurrentProxy is attached to the whole QRCodeWriter type. It covers every
				// writer's members that have no delegate of their own, not just the instance bound
				// to this shim.
				Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
			}

			/// <summary>Sets the shim behavior to NotImplemented</summary>
			public static void BehaveAsNotImplemented()
			{
				// After this, any QRCodeWriter member without an assigned delegate throws instead
				// of running the real code, so a test sees calls it did not plan for.
				Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
			}

			/// <summary>Sets the shim behavior.</summary>
			/// <value>The shim behavior defining the implementation of the shim.</value>
			/// <remarks>This property is initialized with a default delegating shim behavior that will, by default,
			/// forward calls to the original (non-shimmed) methods.</remarks>
			public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
			{
				set
				{
					// The behavior is attached per type and the property has no getter. The last
					// value set applies to every QRCodeWriter until the shims context ends.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.QRCodeWriter), value);
				}
			}

			/// <summary>Binds the shim to a specific instance.</summary>
			/// <param name="target">The target instance of ZXing.Writer to bind.</param>
			public ShimQRCodeWriter Bind(global::ZXing.Writer target)
			{
				// A null target is rejected before anything is bound, and the exception carries
				// the parameter name.
				if (target == null)
				{
					throw new global::System.ArgumentNullException("target");
				}
				// The target is typed as the Writer interface, so any Writer implementation can be
				// passed. Returning this lets Bind calls be chained.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.QrCode.QRCodeWriter, ShimQRCodeWriter, global::ZXing.Writer>(this, target);
				return this;
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:global::ZXing.QrCode.QRCodeWriter" /> delegate for .ctor.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Action(global::ZXing.QrCode.QRCodeWriter)' /> or a similar one overload for more details.</remarks>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.QRCodeWriter> Constructor
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
				set
				{
					// The null instance and the empty Type array make this apply to every
					// parameterless construction of QRCodeWriter, including ones inside the code
					// under test. The delegate receives the new writer.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QRCodeWriter), null, ".ctor", typeof(void), new global::System.Type[] {});
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:string" /> delegate for encode.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix)' /> or a similar one overload for more details.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", 20)]
				set
				{
					// Uncurrify turns a delegate that takes no writer into one that takes the
					// writer first. base.Instance limits the shim to this shim's writer. The Type
					// array selects the overload without hints, so the hints overload keeps
					// running its real code unless it is shimmed too.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.QrCode.QRCodeWriter,string,global::ZXing.BarcodeFormat,int,int,global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.QrCode.QRCodeWriter), base.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), new global::System.Type[] {typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int)});
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:string" /> delegate for encode.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary&lt;global::ZXing.EncodeHintType,object&gt;, global::ZXing.Common.BitMatrix)' /> or a similar one overload for more details.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", 20)]
				set
				{
					// This works like the four-argument encode, but the IDictionary entry in the
					// Type array selects only the overload that takes encode hints.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.QrCode.QRCodeWriter,string,global::ZXing.BarcodeFormat,int,int,global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType,object>,global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.QrCode.QRCodeWriter), base.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), new global::System.Type[] {typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType,object>)});
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:global::ZXing.QrCode.Internal.QRCode" /> delegate for renderResult.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(global::ZXing.QrCode.Internal.QRCode, int, int, int, global::ZXing.Common.BitMatrix)' /> or a similar one overload for more details.</remarks>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.QRCode, int, int, int, global::ZXing.Common.BitMatrix> renderResultQRCodeInt32Int32Int32
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("renderResult", 40)]
				set
				{
					// renderResult is non-public and static, so it is shimmed with no instance and
					// this property is static. Once set, the delegate answers every call,
					// whichever writer makes it.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((global::System.Delegate)value, typeof(global::ZXing.QrCode.QRCodeWriter), "renderResult", typeof(global::ZXing.Common.BitMatrix), new global::System.Type[] {typeof(global::ZXing.QrCode.Internal.QRCode), typeof(int), typeof(int), typeof(int)});
				}
			}
		
				/// <summary>
				/// Shim type to intercept instance methods, the first argument is the instance of QRCodeWriter
				/// </summary>
				public static class AllInstances
				{
						/// <summary>Sets the shim for the <see cref="T:string" />delegate for encode.</summary>
						/// <value>The shim <see cref="T:string" /> delegate for encode.</value>
						/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(ZXing.QrCode.QRCodeWriter, string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix)' /> or a similar one overload for more details.</remarks>
						public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.QRCodeWriter, string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
						{
							[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", 20)]
							set
							{
								// A null instance makes this cover every QRCodeWriter. The
								// delegate already takes the writer as its first argument, so no
								// Uncurrify is needed, and one delegate can tell writers apart.
								global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QRCodeWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), new global::System.Type[] {typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int)});
							}
						}

						/// <summary>Sets the shim for the <see cref="T:string" />delegate for encode.</summary>
						/// <value>The shim <see cref="T:string" /> delegate for encode.</value>
						/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(ZXing.QrCode.QRCodeWriter, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary&lt;global::ZXing.EncodeHintType,object&gt;, global::ZXing.Common.BitMatrix)' /> or a similar one overload for more details.</remarks>
						public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.QRCodeWriter, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
						{
							[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", 20)]
							set
							{
								// Only the hints overload is covered here; the four-argument
								// encode needs its own AllInstances delegate.
								global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QRCodeWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), new global::System.Type[] {typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType,object>)});
							}
						}
				}
		}
}
