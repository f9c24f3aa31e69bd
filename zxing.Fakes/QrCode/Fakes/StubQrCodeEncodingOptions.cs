namespace ZXing.QrCode.Fakes
{
		/// <summary>
		/// Stub type of ZXing.QrCode.QrCodeEncodingOptions
		/// </summary>
		[global::System.Diagnostics.DebuggerNonUserCode]
		[global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubClass(typeof(global::ZXing.QrCode.QrCodeEncodingOptions))]
		[global::System.Diagnostics.DebuggerDisplay("Stub of QrCodeEncodingOptions")]
		public class StubQrCodeEncodingOptions : global::ZXing.QrCode.QrCodeEncodingOptions, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<global::ZXing.QrCode.QrCodeEncodingOptions>, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub, global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable
		{
			#region Stub Constructor
			/// <summary>
			/// Initializes a new instance of the <see cref="StubQrCodeEncodingOptions"/> class.
			/// </summary>
			public StubQrCodeEncodingOptions()
			{
				this.InitializeStub();
			}
			#endregion


			/// <summary>
			/// This is false until set, so by default the fallback behavior is used rather than the
			/// base QrCodeEncodingOptions member.
			/// </summary>
			private bool ___callBase;
			/// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
			/// <value>The value that indicates if the base method should be called instead of the fallback behavior.</value>
			/// <remarks>This property will only apply if the stub behavior is <see cref="StubBehaviors.Current"/> and the associated method's return type is not void.</remarks>
			public bool CallBase
			{
				get
				{
				    return this.___callBase;
				}
				set
				{
				    this.___callBase = value;
				}
			}

			private void InitializeStub()
			{
			}

			private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
			/// <summary>Gets or sets the stub behavior.</summary>
			/// <value>The stub behavior.</value>
			/// <remarks>This property instructs how this instance will behave.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
			{
				get
				{
				    // With nothing assigned, the current default stub behavior is returned, so
				    // assigning null falls back to that default.
				    return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(this.___instanceBehavior);
				}
				set
				{
				    this.___instanceBehavior = value;
				}
			}

			private global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
			/// <summary>Gets or sets the stub observer. Can be null.</summary>
			/// <value>The stub observer.</value>
			/// <remarks>This property instructs how the associated instance will be observed.</remarks>
			public global::Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
			{
				get
				{
				    // A null field makes the getter return the current default observer instead of
				    // null.
				    return global::Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(this.___instanceObserver);
				}
				set
				{
				    this.___instanceObserver = value;
				}
			}
		}
}
