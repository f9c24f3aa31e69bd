namespace ZXing.OneD.Fakes
{
	using global::System;
	using global::System.Collections.Generic;
	using global::System.Diagnostics;
	using global::System.Diagnostics.CodeAnalysis;
	using global::Microsoft.QualityTools.Testing.Fakes;
	
	/// <summary>Tipo de molde de <see cref="T:ZXing.OneD.ITFWriter" />.</summary>
	[DebuggerNonUserCodeAttribute()]
	[DebuggerDisplayAttribute("Shim de ITFWriter")]
	[Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.ITFWriter))]
	public class ShimITFWriter : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.ITFWriter>
	{
		/// <summary>Obtiene o establece el comportamiento de la clase.</summary>
		public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
		{
			// This is setter-only. It attaches the behavior to all ITFWriter members without a
			// delegate, on every instance.
			set
			{
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.ITFWriter), value);
			}
		}
		
		/// <summary>Obtiene o establece el molde para encode(String).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool[]> encodeString
		{
			// 20 is BindingFlags Instance (4) plus Public (16).
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
			set
			{
				// Uncurrify drops the receiver from the delegate's signature, and this.Instance
				// limits the detour to one writer. The type list is the bool[] return type, then
				// string.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.ITFWriter), this.Instance, "encode", typeof(bool).MakeArrayType(), typeof(string));
			}
		}
		
		/// <summary>Obtiene o establece el molde para encode(String, BarcodeFormat, Int32, Int32, IDictionary`2).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
			set
			{
				// The BitMatrix return type and the five parameter types, in signature order, are
				// what separate this encode overload from the one-argument one.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.ITFWriter), this.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
			}
		}
		
		/// <summary>Obtiene o establece el molde para .ctor().</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.ITFWriter> Constructor
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
			set
			{
				// The null instance applies the constructor detour to every ITFWriter created
				// while shims are active. The delegate receives the new object.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.OneD.ITFWriter), null, ".ctor", typeof(void));
			}
		}
		
		/// <summary>Obtiene o establece el molde para .cctor().</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
		{
			// 40 is BindingFlags Static (8) plus NonPublic (32), because a type initializer is
			// static and not public.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
			set
			{
				// The type initializer runs at most once per AppDomain. Setting this after
				// ITFWriter has been used has no effect on that run.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.OneD.ITFWriter), ".cctor", typeof(void));
			}
		}
		
		public ShimITFWriter()
		{
		}

		/// <summary>
		/// This wraps an existing writer, so the per-instance setters touch only it.
		/// </summary>
		public ShimITFWriter(global::ZXing.OneD.ITFWriter instance) : 
				base(instance)
		{
		}
		/// <summary>Cambia el comportamiento de los miembros sin implementar de <see cref="T:ZXing.OneD.ITFWriter" /> a la llamada a delegados originalmente.</summary>
		public static void BehaveAsCurrent()
		{
			ShimITFWriter.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
		}
		
		/// <summary>Cambia el comportamiento de los miembros sin implementar a no implementado.</summary>
		public static void BehaveAsNotImplemented()
		{
			// Unshimmed ITFWriter members then throw when called, which flags calls the test did
			// not anticipate.
			ShimITFWriter.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
		}

		/// <summary>Enlaza los miembros de la interfaz al molde.</summary>
		/// <returns>La instancia actual del molde.</returns>
		/// <param name="target">El objetivo actual para el molde.</param>
		public ShimITFWriter Bind(global::ZXing.Writer target)
		{
			if ((target == null))
			{
				// A null target is rejected before the runtime binds anything.
				throw new global::System.ArgumentNullException("target");
			}
			// This redirects the Writer interface members of the target to this shim. It returns
			// this so setup can chain.
			Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.ITFWriter, ShimITFWriter, global::ZXing.Writer>(this, target);
			return this;
		}
		/// <summary>Define moldes para todas las instancias del tipo.</summary>
		public static class AllInstances
		{
			/// <summary>Obtiene o establece el molde para encode(String).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.ITFWriter, string, bool[]> encodeString
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
				set
				{
					// The delegate takes the ITFWriter as its first argument and needs no
					// Uncurrify. The null instance reaches every writer.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.ITFWriter), null, "encode", typeof(bool).MakeArrayType(), typeof(string));
				}
			}
			
			/// <summary>Obtiene o establece el molde para encode(String, BarcodeFormat, Int32, Int32, IDictionary`2).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.ITFWriter, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
				set
				{
					// This uses the same overload-selecting type list as the per-instance setter,
					// applied to all ITFWriter objects.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.ITFWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
				}
			}
		}
	}
}
