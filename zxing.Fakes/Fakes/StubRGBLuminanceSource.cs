namespace ZXing.Fakes
{
	using Microsoft.QualityTools.Testing.Fakes.Stubs;
	using System;
	using System.Diagnostics;
	using System.Resources;
	using System.Runtime.CompilerServices;
	using ZXing.QrCode.Internal;
	
	
	/// <summary>Stub type of ZXing.RGBLuminanceSource</summary>
	[Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.RGBLuminanceSource))]
	[DebuggerDisplay("Stub of RGBLuminanceSource")]
	[DebuggerNonUserCode()]
	public class StubRGBLuminanceSource : global::ZXing.RGBLuminanceSource, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub<ZXing.RGBLuminanceSource>, Microsoft.QualityTools.Testing.Fakes.Stubs.IStub, Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable, Microsoft.QualityTools.Testing.Fakes.Stubs.IPartialStub
	{
		/// <summary>Initializes a new instance of the <see cref="StubRGBLuminanceSource" /> class.</summary>
		/// <param name="width">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		/// <param name="height">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		public StubRGBLuminanceSource(int width, int height)
			: 
				base(width, height)
		{
			// The base constructor runs before this body, so any override it reaches sees CallBase
			// as false and no hooks set, and falls through to InstanceBehavior.
			this.InitializeStub();
		}

		/// <summary>Initializes a new instance of the <see cref="StubRGBLuminanceSource" /> class.</summary>
		/// <param name="rgbRawBytes">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		/// <param name="width">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		/// <param name="height">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		public StubRGBLuminanceSource(byte[] rgbRawBytes, int width, int height)
			: 
				base(rgbRawBytes, width, height)
		{
			this.InitializeStub();
		}

		/// <summary>Initializes a new instance of the <see cref="StubRGBLuminanceSource" /> class.</summary>
		/// <param name="luminanceArray">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		/// <param name="width">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		/// <param name="height">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		/// <param name="is8Bit">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		[Obsolete()]
		public StubRGBLuminanceSource(byte[] luminanceArray, int width, int height, bool is8Bit)
			: 
				base(luminanceArray, width, height, is8Bit)
		{
			this.InitializeStub();
		}

		/// <summary>Initializes a new instance of the <see cref="StubRGBLuminanceSource" /> class.</summary>
		/// <param name="rgbRawBytes">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		/// <param name="width">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		/// <param name="height">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		/// <param name="bitmapFormat">Variable used in order to call <see cref="StubRGBLuminanceSource"/></param>
		public StubRGBLuminanceSource(byte[] rgbRawBytes, int width, int height, global::ZXing.RGBLuminanceSource.BitmapFormat bitmapFormat)
			: 
				base(rgbRawBytes, width, height, bitmapFormat)
		{
			this.InitializeStub();
		}

		/// <summary>Sets the stub of RGBLuminanceSource.get_Height()</summary>
		public void AttachBackingFieldToHeight()
		{
			// The behavior is read on every call, but once the hooks are set the null checks below
			// make this method do nothing.
			var interceptionContext = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior;
			int value;
			// A backing field is attached only when the test has set neither Height hook, CallBase
			// is off, and the behavior holds a value for this instance. Both hooks then share one
			// holder, so a value written through the protected setter is what later reads return.
			// Because hooks take priority over CallBase, turning CallBase on after this point no
			// longer reaches base.Height.
			if (this.HeightGet == null && this.HeightSetInt32 == null && !___callBase && interceptionContext.TryGetValue(this, out value))
			{
				var instanceValue = new Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<int>(value);
				this.HeightGet = instanceValue.GetGetter();
				this.HeightSetInt32 = instanceValue.GetSetter();
			}
		}

		/// <summary>Sets the stub of RGBLuminanceSource.get_Width()</summary>
		public void AttachBackingFieldToWidth()
		{
			var interceptionContext = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior;
			int value;
			// This follows the same rule as Height. Width and Height attach separately, so one can
			// come from the behavior while the other uses a hook.
			if (this.WidthGet == null && this.WidthSetInt32 == null && !___callBase && interceptionContext.TryGetValue(this, out value))
			{
				var instanceValue = new Microsoft.QualityTools.Testing.Fakes.Stubs.StubValueHolder<int>(value);
				this.WidthGet = instanceValue.GetGetter();
				this.WidthSetInt32 = instanceValue.GetSetter();
			}
		}

		/// <summary>Gets or sets a value that indicates if the base method should be called instead of the fallback behavior</summary>
		public bool CallBase
		{
			// This flag is checked only after a member's hook is found null, so a hook that has
			// been set always wins.
			get
			{
				return ___callBase;
			}
			set
			{
				___callBase = value;
			}
		}
		
		/// <summary>Sets the stub of BaseLuminanceSource.get_CropSupported()</summary>
		public override bool CropSupported
		{
			get
			{
				var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
				// The observer is told of the call before any hook or fallback runs, so the call
				// is recorded even if the hook or the behavior throws.
				if (observer != null)
				{
					// The delegate is bound to the CropSupported getter declared on
					// BaseLuminanceSource, which is the member the observer records.
					Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(global::ZXing.BaseLuminanceSource), "CropSupported", true, typeof(bool));
					observer.Enter(typeof(global::ZXing.BaseLuminanceSource), currentMethod);
				}
				// The hook is copied to a local so the delegate tested for null is the one
				// invoked, even if the field is cleared in between.
				var hook = CropSupportedGet;
				if (hook != null)
					return hook();
				// The order is the hook first, then the real base property if CallBase is set,
				// then the behavior.
				if (___callBase)
					return base.CropSupported;
				// The behavior looks up its result by the accessor name "get_CropSupported".
				return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubRGBLuminanceSource, bool>(this, "get_CropSupported");
			}
		}
		
		/// <summary>Sets the stub of LuminanceSource.get_Height()</summary>
		public override int Height
		{
			get
			{
				// This runs before the observer and the hook check. On the first read, a value the
				// behavior supplies becomes the HeightGet hook and that hook returns it.
				AttachBackingFieldToHeight();
				var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
				if (observer != null)
				{
					Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>), this, typeof(global::ZXing.LuminanceSource), "Height", true, typeof(int));
					observer.Enter(typeof(global::ZXing.LuminanceSource), currentMethod);
				}
				var hook = HeightGet;
				if (hook != null)
					return hook();
				if (___callBase)
					return base.Height;
				return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubRGBLuminanceSource, int>(this, "get_Height");
			}
			// Only this type or derived code can reach this setter. It follows the same order as
			// the getter, and with a backing field attached it updates the value that later reads
			// return.
			protected set
			{
				// Attaching before the write means a value from the behavior is captured first and
				// then replaced by value through the new setter hook.
				AttachBackingFieldToHeight();
				var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
				if (observer != null)
				{
					Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>), this, typeof(global::ZXing.LuminanceSource), "Height", false, typeof(int));
					observer.Enter(typeof(global::ZXing.LuminanceSource), currentMethod, value);
				}
				var hook = HeightSetInt32;
				if (hook != null)
				{
					hook(value);
					// Returning here skips both base.Height and the behavior, so a hooked set
					// never changes the base value.
					return;
				}
				if (___callBase)
				{
					// This writes the real base value. With CallBase on, the backing field is
					// never attached, so reads also go to base.Height.
					base.Height = value;
					return;
				}
				((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubRGBLuminanceSource>(this, "set_Height");
			}
		}

		private void InitializeStub()
		{
		}
		
		/// <summary>Gets or sets the instance behavior.</summary>
		/// <value>The instance behavior.</value>
		/// <returns>The instance behavior.</returns>
		public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior InstanceBehavior
		{
			get
			{
				// When no behavior was set on this instance, the current default behavior is
				// returned in place of null.
				return Microsoft.QualityTools.Testing.Fakes.Stubs.StubBehaviors.GetValueOrCurrent(___instanceBehavior);
			}
			set
			{
				___instanceBehavior = value;
			}
		}
		
		/// <summary>Gets or sets the instance observer.</summary>
		/// <value>The instance observer.</value>
		/// <returns>The instance observer.</returns>
		public Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver InstanceObserver
		{
			get
			{
				// When no observer was set on this instance, the current default observer is used.
				// If that is null too, the members skip recording.
				return Microsoft.QualityTools.Testing.Fakes.Stubs.StubObservers.GetValueOrCurrent(___instanceObserver);
			}
			set
			{
				___instanceObserver = value;
			}
		}

		/// <summary>Sets the stub of BaseLuminanceSource.get_InversionSupported()</summary>
		public override bool InversionSupported
		{
			get
			{
				var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
				if (observer != null)
				{
					Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(global::ZXing.BaseLuminanceSource), "InversionSupported", true, typeof(bool));
					observer.Enter(typeof(global::ZXing.BaseLuminanceSource), currentMethod);
				}
				var hook = InversionSupportedGet;
				if (hook != null)
					return hook();
				if (___callBase)
					return base.InversionSupported;
				return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubRGBLuminanceSource, bool>(this, "get_InversionSupported");
			}
		}
		
		/// <summary>Sets the stub of BaseLuminanceSource.get_Matrix()</summary>
		public override byte[] Matrix
		{
			get
			{
				var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
				if (observer != null)
				{
					Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]>), this, typeof(global::ZXing.BaseLuminanceSource), "Matrix", true, typeof(byte[]));
					observer.Enter(typeof(global::ZXing.BaseLuminanceSource), currentMethod);
				}
				var hook = MatrixGet;
				if (hook != null)
					return hook();
				if (___callBase)
					return base.Matrix;
				return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubRGBLuminanceSource, byte[]>(this, "get_Matrix");
			}
		}

		/// <summary>Sets the stub of BaseLuminanceSource.get_RotateSupported()</summary>
		public override bool RotateSupported
		{
			get
			{
				var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
				if (observer != null)
				{
					Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool>), this, typeof(global::ZXing.BaseLuminanceSource), "RotateSupported", true, typeof(bool));
					observer.Enter(typeof(global::ZXing.BaseLuminanceSource), currentMethod);
				}
				var hook = RotateSupportedGet;
				if (hook != null)
					return hook();
				if (___callBase)
					return base.RotateSupported;
				return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubRGBLuminanceSource, bool>(this, "get_RotateSupported");
			}
		}

		/// <summary>Sets the stub of LuminanceSource.ToString()</summary>
		public override string ToString()
		{
			var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
			if (observer != null)
			{
				// Unlike the property accessors, the observer receives this override itself, not a
				// delegate bound to the base member.
				Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> currentMethod = this.ToString;
				observer.Enter(typeof(global::ZXing.LuminanceSource), currentMethod);
			}
			var hook = ToString01;
			if (hook != null)
				return hook();
			if (___callBase)
				return base.ToString();
			return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubRGBLuminanceSource, string>(this, "ToString");
		}
		
		/// <summary>Sets the stub of LuminanceSource.get_Width()</summary>
		public override int Width
		{
			get
			{
				AttachBackingFieldToWidth();
				var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
				if (observer != null)
				{
					Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int>), this, typeof(global::ZXing.LuminanceSource), "Width", true, typeof(int));
					observer.Enter(typeof(global::ZXing.LuminanceSource), currentMethod);
				}
				var hook = WidthGet;
				if (hook != null)
					return hook();
				if (___callBase)
					return base.Width;
				return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubRGBLuminanceSource, int>(this, "get_Width");
			}
			protected set
			{
				// Attaching here as well means a write made before any read still captures the
				// behavior's value first.
				AttachBackingFieldToWidth();
				var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
				if (observer != null)
				{
					Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> currentMethod = (Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>)Microsoft.QualityTools.Testing.Fakes.Stubs.StubRuntime.BindProperty(typeof(Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int>), this, typeof(global::ZXing.LuminanceSource), "Width", false, typeof(int));
					observer.Enter(typeof(global::ZXing.LuminanceSource), currentMethod, value);
				}
				var hook = WidthSetInt32;
				if (hook != null)
				{
					hook(value);
					return;
				}
				if (___callBase)
				{
					base.Width = value;
					return;
				}
				((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubRGBLuminanceSource>(this, "set_Width");
			}
		}

		/// <summary>Sets the stub of RGBLuminanceSource.CreateLuminanceSource(Byte[], Int32, Int32)</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, global::ZXing.LuminanceSource> CreateLuminanceSourceByteArrayInt32Int32;
		/// <summary>Sets the stub of RGBLuminanceSource.Crop(Int32, Int32, Int32, Int32)</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int, int, global::ZXing.LuminanceSource> CropInt32Int32Int32Int32;
		/// <summary>Sets the stub of RGBLuminanceSource.get_CropSupported()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CropSupportedGet;
		/// <summary>Sets the stub of RGBLuminanceSource.GetRow(Int32, Byte[])</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, byte[], byte[]> GetRowInt32ByteArray;
		/// <summary>Sets the stub of LuminanceSource.get_Height()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> HeightGet;
		/// <summary>Sets the stub of LuminanceSource.set_Height(Int32)</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> HeightSetInt32;
		/// <summary>Sets the stub of BaseLuminanceSource.get_InversionSupported()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> InversionSupportedGet;
		/// <summary>Sets the stub of LuminanceSource.Invert()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> Invert;
		/// <summary>Sets the stub of BaseLuminanceSource.get_Matrix()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[]> MatrixGet;
		/// <summary>Sets the stub of LuminanceSource.RotateCounterClockwise()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> RotateCounterClockwise;
		/// <summary>Sets the stub of LuminanceSource.RotateCounterClockwise45()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.LuminanceSource> RotateCounterClockwise45;
		/// <summary>Sets the stub of BaseLuminanceSource.get_RotateSupported()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> RotateSupportedGet;
		/// <summary>Sets the stub of LuminanceSource.ToString()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString01;
		/// <summary>Sets the stub of LuminanceSource.get_Width()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> WidthGet;
		/// <summary>Sets the stub of LuminanceSource.set_Width(Int32)</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> WidthSetInt32;

		/// <summary>
		/// This is false by default, so until a test sets CallBase, members without a hook go to
		/// the behavior and never to the base implementation.
		/// </summary>
		private bool ___callBase;
		private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubBehavior ___instanceBehavior;
		private Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObserver ___instanceObserver;
	}
}
