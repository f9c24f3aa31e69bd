namespace ZXing.QrCode.Fakes
{
		/// <summary>
		/// Shim type for ZXing.QrCode.QrCodeEncodingOptions
		/// </summary>
		[global::System.Diagnostics.DebuggerNonUserCode]
		[global::System.Diagnostics.DebuggerDisplay("Shim de QrCodeEncodingOptions")]
		[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::ZXing.QrCode.QrCodeEncodingOptions))]
		public class ShimQrCodeEncodingOptions : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.QrCode.QrCodeEncodingOptions>
		{
			
			/// <summary>
			/// Initializes a new instance of the <see cref="ShimQrCodeEncodingOptions" /> 
			/// shim class.
			/// </summary>
			public ShimQrCodeEncodingOptions()
			{
			}

			/// <summary>
			/// Initializes a new instance of the <see cref="ShimQrCodeEncodingOptions" /> shim class 
			/// for an instance of <see cref="ZXing.QrCode.QrCodeEncodingOptions"/>.
			/// </summary>
			public ShimQrCodeEncodingOptions(global::ZXing.QrCode.QrCodeEncodingOptions instance)
				: base(instance)
			{
			}

			/// <summary>Sets the shim behavior to CurrentProxy</summary>
			public static void BehaveAsCurrent()
			{
				// CurrentProxy is attached to the whole QrCodeEncodingOptions type. It affects the
				// unshimmed members of every options object, not only the one bound to this shim.
				Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
			}

			/// <summary>Sets the shim behavior to NotImplemented</summary>
			public static void BehaveAsNotImplemented()
			{
				// Unshimmed members of every options object then throw, so a test notices any
				// property read or write it did not shim.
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
					// The property is static and write-only. The last behavior set applies to the
					// type until the shims context ends.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.QrCodeEncodingOptions), value);
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for get_CharacterSet.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(string)' /> or a similar one overload for more details.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> CharacterSetGet
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CharacterSet", 20)]
				set
				{
					// Only the getter is replaced; set_CharacterSet keeps its real code unless
					// CharacterSetSetString is set as well. The empty Type array matches the
					// parameterless get_CharacterSet. base.Instance keeps the shim to this shim's
					// object.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.QrCode.QrCodeEncodingOptions,string>(value), typeof(global::ZXing.QrCode.QrCodeEncodingOptions), base.Instance, "get_CharacterSet", typeof(string), new global::System.Type[] {});
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for set_CharacterSet.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Action(string)' /> or a similar one overload for more details.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> CharacterSetSetString
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CharacterSet", 20)]
				set
				{
					// A shimmed setter replaces the real one, so the value passed in is kept only
					// if the delegate keeps it. Pair this with CharacterSetGet when a test reads
					// the value back.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.QrCode.QrCodeEncodingOptions,string>(value), typeof(global::ZXing.QrCode.QrCodeEncodingOptions), base.Instance, "set_CharacterSet", typeof(void), new global::System.Type[] {typeof(string)});
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:global::ZXing.QrCode.QrCodeEncodingOptions" /> delegate for .ctor.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Action(global::ZXing.QrCode.QrCodeEncodingOptions)' /> or a similar one overload for more details.</remarks>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.QrCodeEncodingOptions> Constructor
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
				set
				{
					// The null instance makes this apply to every QrCodeEncodingOptions built with
					// the parameterless constructor. The delegate receives the object being
					// constructed.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QrCodeEncodingOptions), null, ".ctor", typeof(void), new global::System.Type[] {});
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for get_DisableECI.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(bool)' /> or a similar one overload for more details.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> DisableECIGet
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DisableECI", 20)]
				set
				{
					// The bool return type and the empty Type array identify get_DisableECI. Only
					// this shim's object is affected.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.QrCode.QrCodeEncodingOptions,bool>(value), typeof(global::ZXing.QrCode.QrCodeEncodingOptions), base.Instance, "get_DisableECI", typeof(bool), new global::System.Type[] {});
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for set_DisableECI.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Action(bool)' /> or a similar one overload for more details.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> DisableECISetBoolean
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DisableECI", 20)]
				set
				{
					// This replaces set_DisableECI for this object only. DisableECIGet is
					// separate, so a test that sets and reads the flag through shims needs both.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.QrCode.QrCodeEncodingOptions,bool>(value), typeof(global::ZXing.QrCode.QrCodeEncodingOptions), base.Instance, "set_DisableECI", typeof(void), new global::System.Type[] {typeof(bool)});
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:global::ZXing.QrCode.Internal.ErrorCorrectionLevel" /> delegate for get_ErrorCorrection.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(global::ZXing.QrCode.Internal.ErrorCorrectionLevel)' /> or a similar one overload for more details.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.ErrorCorrectionLevel> ErrorCorrectionGet
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_ErrorCorrection", 20)]
				set
				{
					// ErrorCorrectionLevel is the return type on both sides of the Uncurrify call.
					// The result is a delegate that takes this object and returns the level.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.QrCode.QrCodeEncodingOptions,global::ZXing.QrCode.Internal.ErrorCorrectionLevel>(value), typeof(global::ZXing.QrCode.QrCodeEncodingOptions), base.Instance, "get_ErrorCorrection", typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel), new global::System.Type[] {});
				}
			}

			/// <summary>Sets the shim for a specific delegate.</summary>
			/// <value>The shim <see cref="T:global::ZXing.QrCode.Internal.ErrorCorrectionLevel" /> delegate for set_ErrorCorrection.</value>
			/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Action(global::ZXing.QrCode.Internal.ErrorCorrectionLevel)' /> or a similar one overload for more details.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.ErrorCorrectionLevel> ErrorCorrectionSetErrorCorrectionLevel
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_ErrorCorrection", 20)]
				set
				{
					// For this object only, the level passed in goes to the delegate instead of
					// the real setter, and ErrorCorrectionGet is not affected.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.QrCode.QrCodeEncodingOptions,global::ZXing.QrCode.Internal.ErrorCorrectionLevel>(value), typeof(global::ZXing.QrCode.QrCodeEncodingOptions), base.Instance, "set_ErrorCorrection", typeof(void), new global::System.Type[] {typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel)});
				}
			}
		
				/// <summary>
				/// Shim type to intercept instance methods, the first argument is the instance of QrCodeEncodingOptions
				/// </summary>
				public static class AllInstances
				{
						/// <summary>Sets the shim for the <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" />delegate for get_CharacterSet.</summary>
						/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for get_CharacterSet.</value>
						/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(ZXing.QrCode.QrCodeEncodingOptions, string)' /> or a similar one overload for more details.</remarks>
						public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.QrCodeEncodingOptions, string> CharacterSetGet
						{
							[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CharacterSet", 20)]
							set
							{
								// A null instance means every QrCodeEncodingOptions object. The
								// delegate receives the object as its first argument, which lets
								// one delegate answer differently per object.
								global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QrCodeEncodingOptions), null, "get_CharacterSet", typeof(string), new global::System.Type[] {});
							}
						}

						/// <summary>Sets the shim for the <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" />delegate for set_CharacterSet.</summary>
						/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for set_CharacterSet.</value>
						/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Action(ZXing.QrCode.QrCodeEncodingOptions, string)' /> or a similar one overload for more details.</remarks>
						public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.QrCodeEncodingOptions, string> CharacterSetSetString
						{
							[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CharacterSet", 20)]
							set
							{
								// The delegate receives the object and the new character set, and
								// the real setter does not run for any instance.
								global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QrCodeEncodingOptions), null, "set_CharacterSet", typeof(void), new global::System.Type[] {typeof(string)});
							}
						}

						/// <summary>Sets the shim for the <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" />delegate for get_DisableECI.</summary>
						/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for get_DisableECI.</value>
						/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(ZXing.QrCode.QrCodeEncodingOptions, bool)' /> or a similar one overload for more details.</remarks>
						public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.QrCodeEncodingOptions, bool> DisableECIGet
						{
							[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DisableECI", 20)]
							set
							{
								// This covers get_DisableECI on every object. The per-object
								// DisableECIGet uses the same method name and signature.
								global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QrCodeEncodingOptions), null, "get_DisableECI", typeof(bool), new global::System.Type[] {});
							}
						}

						/// <summary>Sets the shim for the <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" />delegate for set_DisableECI.</summary>
						/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for set_DisableECI.</value>
						/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Action(ZXing.QrCode.QrCodeEncodingOptions, bool)' /> or a similar one overload for more details.</remarks>
						public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.QrCodeEncodingOptions, bool> DisableECISetBoolean
						{
							[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DisableECI", 20)]
							set
							{
								// The delegate receives the object and the flag for every
								// instance. Reading the flag back still uses the real getter
								// unless DisableECIGet is shimmed too.
								global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QrCodeEncodingOptions), null, "set_DisableECI", typeof(void), new global::System.Type[] {typeof(bool)});
							}
						}

						/// <summary>Sets the shim for the <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" />delegate for get_ErrorCorrection.</summary>
						/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for get_ErrorCorrection.</value>
						/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Func(ZXing.QrCode.QrCodeEncodingOptions, global::ZXing.QrCode.Internal.ErrorCorrectionLevel)' /> or a similar one overload for more details.</remarks>
						public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.QrCodeEncodingOptions, global::ZXing.QrCode.Internal.ErrorCorrectionLevel> ErrorCorrectionGet
						{
							[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_ErrorCorrection", 20)]
							set
							{
								// The delegate returns the ErrorCorrectionLevel for whichever
								// object it is given, across all instances.
								global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QrCodeEncodingOptions), null, "get_ErrorCorrection", typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel), new global::System.Type[] {});
							}
						}

						/// <summary>Sets the shim for the <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" />delegate for set_ErrorCorrection.</summary>
						/// <value>The shim <see cref="T:ZXing.QrCode.QrCodeEncodingOptions" /> delegate for set_ErrorCorrection.</value>
						/// <remarks>This member is overloaded. It is called <see cref='FakesDelegates.Action(ZXing.QrCode.QrCodeEncodingOptions, global::ZXing.QrCode.Internal.ErrorCorrectionLevel)' /> or a similar one overload for more details.</remarks>
						public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.QrCodeEncodingOptions, global::ZXing.QrCode.Internal.ErrorCorrectionLevel> ErrorCorrectionSetErrorCorrectionLevel
						{
							[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_ErrorCorrection", 20)]
							set
							{
								// The delegate receives the object and the new level in place of
								// the real set_ErrorCorrection on every instance.
								global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((global::System.Delegate)value, typeof(global::ZXing.QrCode.QrCodeEncodingOptions), null, "set_ErrorCorrection", typeof(void), new global::System.Type[] {typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel)});
							}
						}
				}
		}
}
