namespace ZXing.OneD.Fakes
{
	using global::System;
	using global::System.Collections.Generic;
	using global::System.Diagnostics;
	using global::System.Diagnostics.CodeAnalysis;
	using global::Microsoft.QualityTools.Testing.Fakes;
	
	/// <summary>Tipo de molde de <see cref="T:ZXing.OneD.EAN13Writer" />.</summary>
	[DebuggerNonUserCodeAttribute()]
	[DebuggerDisplayAttribute("Shim de EAN13Writer")]
	[Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.EAN13Writer))]
	public class ShimEAN13Writer : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.EAN13Writer>
	{
		/// <summary>Obtiene o establece el comportamiento de la clase.</summary>
		public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
		{
			// This is setter-only. It attaches the behavior to every EAN13Writer member that has
			// no delegate of its own, for all instances and not just this.Instance.
			set
			{
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.EAN13Writer), value);
			}
		}
		
		/// <summary>Obtiene o establece el molde para encode(String).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool[]> encodeString
		{
			// 20 is BindingFlags Instance (4) plus Public (16). This matches the public instance
			// encode.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
			set
			{
				// Uncurrify adapts a delegate that has no receiver to the form that takes the
				// instance first. Passing this.Instance limits the detour to that one writer. The
				// type list gives the return type first and then the parameters, so bool[]
				// followed by string selects the one-argument overload.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.EAN13Writer), this.Instance, "encode", typeof(bool).MakeArrayType(), typeof(string));
			}
		}
		
		/// <summary>Obtiene o establece el molde para encode(String, BarcodeFormat, Int32, Int32, IDictionary`2).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
			set
			{
				// This shares the name "encode" with the overload above. Only the BitMatrix return
				// type and the five parameter types, in signature order, tell the two apart.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.EAN13Writer), this.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
			}
		}
		
		/// <summary>Obtiene o establece el molde para .ctor().</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.EAN13Writer> Constructor
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
			set
			{
				// The null instance makes this detour apply to every EAN13Writer constructed while
				// shims are active. The delegate receives the new object in place of the real
				// constructor body.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.OneD.EAN13Writer), null, ".ctor", typeof(void));
			}
		}
		
		public ShimEAN13Writer()
		{
		}

		/// <summary>
		/// This wraps an existing writer, so the per-instance setters affect only that object.
		/// </summary>
		public ShimEAN13Writer(global::ZXing.OneD.EAN13Writer instance) : 
				base(instance)
		{
		}
		/// <summary>Cambia el comportamiento de los miembros sin implementar de <see cref="T:ZXing.OneD.EAN13Writer" /> a la llamada a delegados originalmente.</summary>
		public static void BehaveAsCurrent()
		{
			ShimEAN13Writer.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
		}
		
		/// <summary>Cambia el comportamiento de los miembros sin implementar a no implementado.</summary>
		public static void BehaveAsNotImplemented()
		{
			// Any EAN13Writer member left without a delegate then throws when called. This exposes
			// calls the test did not set up.
			ShimEAN13Writer.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
		}

		/// <summary>Enlaza los miembros de la interfaz al molde.</summary>
		/// <returns>La instancia actual del molde.</returns>
		/// <param name="target">El objetivo actual para el molde.</param>
		public ShimEAN13Writer Bind(global::ZXing.Writer target)
		{
			if ((target == null))
			{
				// A null target is rejected before the runtime is asked to bind anything.
				throw new global::System.ArgumentNullException("target");
			}
			// This routes the Writer interface members of the target through this shim's
			// delegates. Returning this allows chained setup.
			Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.EAN13Writer, ShimEAN13Writer, global::ZXing.Writer>(this, target);
			return this;
		}
		/// <summary>Define moldes para todas las instancias del tipo.</summary>
		public static class AllInstances
		{
			/// <summary>Obtiene o establece el molde para encode(String).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.EAN13Writer, string, bool[]> encodeString
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
				set
				{
					// There is no Uncurrify here because the delegate already takes the
					// EAN13Writer as its first argument. The null instance applies it to every
					// object.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.EAN13Writer), null, "encode", typeof(bool).MakeArrayType(), typeof(string));
				}
			}
			
			/// <summary>Obtiene o establece el molde para encode(String, BarcodeFormat, Int32, Int32, IDictionary`2).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.EAN13Writer, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
				set
				{
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.EAN13Writer), null, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
				}
			}
		}
	}
}
