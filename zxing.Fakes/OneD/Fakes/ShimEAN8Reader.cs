namespace ZXing.OneD.Fakes
{
	using global::System;
	using global::System.Collections.Generic;
	using global::System.Diagnostics;
	using global::System.Diagnostics.CodeAnalysis;
	using global::Microsoft.QualityTools.Testing.Fakes;
	
	/// <summary>Tipo de molde de <see cref="T:ZXing.OneD.EAN8Reader" />.</summary>
	[DebuggerNonUserCodeAttribute()]
	[DebuggerDisplayAttribute("Shim de EAN8Reader")]
	[Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.EAN8Reader))]
	public class ShimEAN8Reader : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.EAN8Reader>
	{
		/// <summary>Obtiene o establece el comportamiento de la clase.</summary>
		public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
		{
			// This is setter-only. It applies the behavior to every EAN8Reader member without a
			// delegate, on all instances.
			set
			{
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.EAN8Reader), value);
			}
		}
		
		/// <summary>Obtiene o establece el molde para get_BarcodeFormat().</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BarcodeFormat> BarcodeFormatGet
		{
			// 36 is BindingFlags Instance (4) plus NonPublic (32). The getter is not public, so
			// public-instance lookup would not find it.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_BarcodeFormat", 36)]
			set
			{
				// The property is shimmed through its compiled accessor name get_BarcodeFormat.
				// Its type list holds only the return type because the getter takes no parameters.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.EAN8Reader), this.Instance, "get_BarcodeFormat", typeof(global::ZXing.BarcodeFormat));
			}
		}
		
		/// <summary>Obtiene o establece el molde para decodeMiddle(BitArray, Int32[], StringBuilder).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int[], global::System.Text.StringBuilder, int> decodeMiddleBitArrayInt32ArrayStringBuilder
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMiddle", 36)]
			set
			{
				// The int return type comes first, then BitArray, int[] and StringBuilder. A list
				// in any other order would match no method.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.EAN8Reader), this.Instance, "decodeMiddle", typeof(int), typeof(global::ZXing.Common.BitArray), typeof(int).MakeArrayType(), typeof(global::System.Text.StringBuilder));
			}
		}
		
		/// <summary>Obtiene o establece el molde para .ctor().</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.EAN8Reader> Constructor
		{
			// The constructor is public, so it uses 20, unlike the non-public members above that
			// use 36.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
			set
			{
				// The null instance means every EAN8Reader built while shims are active runs this
				// delegate instead of the real constructor.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.OneD.EAN8Reader), null, ".ctor", typeof(void));
			}
		}
		
		public ShimEAN8Reader()
		{
		}

		/// <summary>
		/// This binds the per-instance setters to the given reader only.
		/// </summary>
		public ShimEAN8Reader(global::ZXing.OneD.EAN8Reader instance) : 
				base(instance)
		{
		}
		/// <summary>Cambia el comportamiento de los miembros sin implementar de <see cref="T:ZXing.OneD.EAN8Reader" /> a la llamada a delegados originalmente.</summary>
		public static void BehaveAsCurrent()
		{
			ShimEAN8Reader.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
		}
		
		/// <summary>Cambia el comportamiento de los miembros sin implementar a no implementado.</summary>
		public static void BehaveAsNotImplemented()
		{
			// Unshimmed EAN8Reader members then throw when called, instead of running as the
			// current behavior dictates.
			ShimEAN8Reader.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
		}

		/// <summary>Enlaza los miembros de la interfaz al molde.</summary>
		/// <returns>La instancia actual del molde.</returns>
		/// <param name="target">El objetivo actual para el molde.</param>
		public ShimEAN8Reader Bind(global::ZXing.Reader target)
		{
			if ((target == null))
			{
				throw new global::System.ArgumentNullException("target");
			}
			// This routes the Reader interface members of a non-null target through this shim. It
			// returns this for chaining.
			Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.EAN8Reader, ShimEAN8Reader, global::ZXing.Reader>(this, target);
			return this;
		}
		/// <summary>Define moldes para todas las instancias del tipo.</summary>
		public static class AllInstances
		{
			/// <summary>Obtiene o establece el molde para get_BarcodeFormat().</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.EAN8Reader, global::ZXing.BarcodeFormat> BarcodeFormatGet
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_BarcodeFormat", 36)]
				set
				{
					// This is the non-public lookup with a null instance, so the replaced getter
					// serves every EAN8Reader.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.OneD.EAN8Reader), null, "get_BarcodeFormat", typeof(global::ZXing.BarcodeFormat));
				}
			}
			
			/// <summary>Obtiene o establece el molde para decodeMiddle(BitArray, Int32[], StringBuilder).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.EAN8Reader, global::ZXing.Common.BitArray, int[], global::System.Text.StringBuilder, int> decodeMiddleBitArrayInt32ArrayStringBuilder
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMiddle", 36)]
				set
				{
					// The delegate takes the EAN8Reader first and is passed as is. The other types
					// repeat the per-instance signature.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.OneD.EAN8Reader), null, "decodeMiddle", typeof(int), typeof(global::ZXing.Common.BitArray), typeof(int).MakeArrayType(), typeof(global::System.Text.StringBuilder));
				}
			}
		}
	}
}
