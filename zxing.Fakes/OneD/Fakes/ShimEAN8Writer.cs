namespace ZXing.OneD.Fakes
{
	using global::System;
	using global::System.Collections.Generic;
	using global::System.Diagnostics;
	using global::System.Diagnostics.CodeAnalysis;
	using global::Microsoft.QualityTools.Testing.Fakes;
	
	/// <summary>Tipo de molde de <see cref="T:ZXing.OneD.EAN8Writer" />.</summary>
	[DebuggerNonUserCodeAttribute()]
	[DebuggerDisplayAttribute("Shim de EAN8Writer")]
	[Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.EAN8Writer))]
	public class ShimEAN8Writer : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.EAN8Writer>
	{
		/// <summary>Obtiene o establece el comportamiento de la clase.</summary>
		public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
		{
			// This is setter-only. It attaches the behavior to all EAN8Writer members lacking a
			// delegate, across every instance.
			set
			{
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.EAN8Writer), value);
			}
		}
		
		/// <summary>Obtiene o establece el molde para encode(String).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool[]> encodeString
		{
			// 20 is BindingFlags Public (16) plus Instance (4).
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
			set
			{
				// Uncurrify turns the receiver-less delegate into one that takes the writer first.
				// this.Instance confines the detour to this object. The types are the bool[]
				// return type, then the string parameter.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.EAN8Writer), this.Instance, "encode", typeof(bool).MakeArrayType(), typeof(string));
			}
		}
		
		/// <summary>Obtiene o establece el molde para encode(String, BarcodeFormat, Int32, Int32, IDictionary`2).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
			set
			{
				// The name alone is ambiguous between the two encode overloads. The BitMatrix
				// return type and the five parameter types, kept in signature order, select this
				// one.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.EAN8Writer), this.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
			}
		}
		
		/// <summary>Obtiene o establece el molde para .ctor().</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.EAN8Writer> Constructor
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
			set
			{
				// With no instance given, the constructor detour hits every EAN8Writer created
				// while shims are active. The delegate receives the new object.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.OneD.EAN8Writer), null, ".ctor", typeof(void));
			}
		}
		
		public ShimEAN8Writer()
		{
		}

		/// <summary>
		/// This targets an existing writer, so the per-instance setters leave other EAN8Writer
		/// objects untouched.
		/// </summary>
		public ShimEAN8Writer(global::ZXing.OneD.EAN8Writer instance) : 
				base(instance)
		{
		}
		/// <summary>Cambia el comportamiento de los miembros sin implementar de <see cref="T:ZXing.OneD.EAN8Writer" /> a la llamada a delegados originalmente.</summary>
		public static void BehaveAsCurrent()
		{
			ShimEAN8Writer.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
		}
		
		/// <summary>Cambia el comportamiento de los miembros sin implementar a no implementado.</summary>
		public static void BehaveAsNotImplemented()
		{
			// Unshimmed members then throw when called, so a test notices calls it did not plan
			// for.
			ShimEAN8Writer.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
		}

		/// <summary>Enlaza los miembros de la interfaz al molde.</summary>
		/// <returns>La instancia actual del molde.</returns>
		/// <param name="target">El objetivo actual para el molde.</param>
		public ShimEAN8Writer Bind(global::ZXing.Writer target)
		{
			if ((target == null))
			{
				// This fails fast on null before any binding is attempted.
				throw new global::System.ArgumentNullException("target");
			}
			// This redirects the target's Writer interface members to this shim's delegates.
			// Returning this lets setup calls chain.
			Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.EAN8Writer, ShimEAN8Writer, global::ZXing.Writer>(this, target);
			return this;
		}
		/// <summary>Define moldes para todas las instancias del tipo.</summary>
		public static class AllInstances
		{
			/// <summary>Obtiene o establece el molde para encode(String).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.EAN8Writer, string, bool[]> encodeString
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
				set
				{
					// The delegate already carries the EAN8Writer as its first parameter, so no
					// Uncurrify is needed. The null instance applies it to all writers.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.EAN8Writer), null, "encode", typeof(bool).MakeArrayType(), typeof(string));
				}
			}
			
			/// <summary>Obtiene o establece el molde para encode(String, BarcodeFormat, Int32, Int32, IDictionary`2).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.EAN8Writer, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
				set
				{
					// This uses the same overload-selecting type list as the per-instance version,
					// applied to all instances.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.EAN8Writer), null, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
				}
			}
		}
	}
}
