/*
 * Lets a test replace members of ZXing.OneD.ITFReader under the Microsoft Fakes shim runtime,
 * including its non-public and static helpers. Each write-only property hands a delegate to
 * ShimRuntime together with the method name, return type and parameter types, and that list picks
 * one overload. Instance properties detour only the wrapped object, properties in AllInstances
 * detour every ITFReader, and static properties detour the type's static methods. Behavior decides
 * what happens to members left without a delegate. Bind attaches the shim to the Reader interface
 * members of an object.
 */
namespace ZXing.OneD.Fakes
{
	using global::System;
	using global::System.Collections.Generic;
	using global::System.Diagnostics;
	using global::System.Diagnostics.CodeAnalysis;
	using global::Microsoft.QualityTools.Testing.Fakes;
	
	/// <summary>Tipo de molde de <see cref="T:ZXing.OneD.ITFReader" />.</summary>
	[DebuggerNonUserCodeAttribute()]
	[DebuggerDisplayAttribute("Shim de ITFReader")]
	[Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.ITFReader))]
	public class ShimITFReader : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.ITFReader>
	{
		/// <summary>Obtiene o establece el comportamiento de la clase.</summary>
		public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
		{
			// This property has only a setter, so a behavior can be assigned but not read back.
			set
			{
				// The behavior is attached to the ITFReader type, not to one shim object, so it
				// also reaches instances wrapped by other shims.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.ITFReader), value);
			}
		}
		
		/// <summary>Obtiene o establece el molde para decodeEnd(BitArray).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int[]> decodeEndBitArray
		{
			// The flag 36 is Instance (4) plus NonPublic (32) in BindingFlags, which matches the
			// SetShimNonPublicInstance call below.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeEnd", 36)]
			set
			{
				// Uncurrify adapts a delegate that has no instance parameter to the shape the
				// runtime registers. this.Instance limits the detour to the wrapped object. In
				// each of these calls the first type after the name is the return type (int[]),
				// and the types after it are the parameters (BitArray).
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.ITFReader), this.Instance, "decodeEnd", typeof(int).MakeArrayType(), typeof(global::ZXing.Common.BitArray));
			}
		}
		
		/// <summary>Obtiene o establece el molde para decodeRow(Int32, BitArray, IDictionary`2).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
		{
			// The flag 20 is Instance (4) plus Public (16), so decodeRow is the one public
			// instance method shimmed here.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow", 20)]
			set
			{
				// The last three types must match the overload exactly as int, BitArray and the
				// DecodeHintType dictionary, or a different overload would be targeted.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.ITFReader), this.Instance, "decodeRow", typeof(global::ZXing.Result), typeof(int), typeof(global::ZXing.Common.BitArray), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
			}
		}
		
		/// <summary>Obtiene o establece el molde para decodeStart(BitArray).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int[]> decodeStartBitArray
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeStart", 36)]
			set
			{
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.ITFReader), this.Instance, "decodeStart", typeof(int).MakeArrayType(), typeof(global::ZXing.Common.BitArray));
			}
		}
		
		/// <summary>Obtiene o establece el molde para validateQuietZone(BitArray, Int32).</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int, bool> validateQuietZoneBitArrayInt32
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("validateQuietZone", 36)]
			set
			{
				// The return type comes first (bool), and BitArray and int follow in parameter
				// order.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify(), typeof(ZXing.OneD.ITFReader), this.Instance, "validateQuietZone", typeof(bool), typeof(global::ZXing.Common.BitArray), typeof(int));
			}
		}
		
		/// <summary>Obtiene o establece el molde para decodeDigit(Int32[], Int32&amp;).</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<int[], int, bool> decodeDigitInt32ArrayInt32Out
		{
			// The flag 40 is Static (8) plus NonPublic (32). Static shims have no per-instance
			// form and no AllInstances copy.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeDigit", 40)]
			set
			{
				// OutFunc models the out int parameter. MakeByRefType builds int&, so the lookup
				// finds the signature with the out parameter rather than one taking a plain int.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.OneD.ITFReader), "decodeDigit", typeof(bool), typeof(int).MakeArrayType(), typeof(int).MakeByRefType());
			}
		}
		
		/// <summary>Obtiene o establece el molde para decodeMiddle(BitArray, Int32, Int32, StringBuilder).</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int, int, global::System.Text.StringBuilder, bool> decodeMiddleBitArrayInt32Int32StringBuilder
		{
			// This static decodeMiddle takes BitArray, int, int and StringBuilder and returns
			// bool, so the signature list below must keep that order.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMiddle", 40)]
			set
			{
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.OneD.ITFReader), "decodeMiddle", typeof(bool), typeof(global::ZXing.Common.BitArray), typeof(int), typeof(int), typeof(global::System.Text.StringBuilder));
			}
		}
		
		/// <summary>Obtiene o establece el molde para findGuardPattern(BitArray, Int32, Int32[]).</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int, int[], int[]> findGuardPatternBitArrayInt32Int32Array
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("findGuardPattern", 40)]
			set
			{
				// The parameter list is BitArray, int, int[] and the return type is int[], so
				// int[] appears twice in the type list: once as the result and once as the last
				// argument.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.OneD.ITFReader), "findGuardPattern", typeof(int).MakeArrayType(), typeof(global::ZXing.Common.BitArray), typeof(int), typeof(int).MakeArrayType());
			}
		}
		
		/// <summary>Obtiene o establece el molde para skipWhiteSpace(BitArray).</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int> skipWhiteSpaceBitArray
		{
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("skipWhiteSpace", 40)]
			set
			{
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.OneD.ITFReader), "skipWhiteSpace", typeof(int), typeof(global::ZXing.Common.BitArray));
			}
		}
		
		/// <summary>Obtiene o establece el molde para .cctor().</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
		{
			// .cctor is the type initializer of ITFReader. Shimming it replaces the static setup
			// with the assigned Action.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
			set
			{
				// No instance is passed because a type initializer belongs to the type itself.
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.OneD.ITFReader), ".cctor", typeof(void));
			}
		}
		
		/// <summary>Obtiene o establece el molde para .ctor().</summary>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.ITFReader> Constructor
		{
			// This is a public instance method with flags 20, yet it is exposed as static. The
			// delegate receives the object being built, and null as the instance makes it apply to
			// every construction.
			[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
			set
			{
				Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.OneD.ITFReader), null, ".ctor", typeof(void));
			}
		}
		
		/// <summary>
		/// The instance comes from ShimBase; no ITFReader is passed in.
		/// </summary>
		public ShimITFReader()
		{
		}

		/// <summary>
		/// Wraps an existing ITFReader so that the instance-level setters above detour only that
		/// object.
		/// </summary>
		public ShimITFReader(global::ZXing.OneD.ITFReader instance) : 
				base(instance)
		{
		}
		/// <summary>Cambia el comportamiento de los miembros sin implementar de <see cref="T:ZXing.OneD.ITFReader" /> a la llamada a delegados originalmente.</summary>
		public static void BehaveAsCurrent()
		{
			// Members without a delegate fall through to the current proxy behavior.
			ShimITFReader.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
		}
		
		/// <summary>Cambia el comportamiento de los miembros sin implementar a no implementado.</summary>
		public static void BehaveAsNotImplemented()
		{
			// After this call, any member of ITFReader without a delegate fails as not implemented
			// instead of running its own code.
			ShimITFReader.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
		}

		/// <summary>Enlaza los miembros de la interfaz al molde.</summary>
		/// <returns>La instancia actual del molde.</returns>
		/// <param name="target">El objetivo actual para el molde.</param>
		public ShimITFReader Bind(global::ZXing.Reader target)
		{
			// The null check runs before any binding, so a null target leaves the shim unchanged.
			if ((target == null))
			{
				throw new global::System.ArgumentNullException("target");
			}
			// The type arguments tie the shimmed class, this shim and the Reader interface
			// together. Only members of Reader are bound to target.
			Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.ITFReader, ShimITFReader, global::ZXing.Reader>(this, target);
			// Returning this lets Bind be chained with further setter assignments.
			return this;
		}
		/// <summary>Define moldes para todas las instancias del tipo.</summary>
		public static class AllInstances
		{
			/// <summary>Obtiene o establece el molde para decodeEnd(BitArray).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.ITFReader, global::ZXing.Common.BitArray, int[]> decodeEndBitArray
			{
				// Same flags as the instance-level decodeEnd, but these delegates take the
				// ITFReader as their first argument.
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeEnd", 36)]
				set
				{
					// The delegate is passed without Uncurrify because its first parameter already
					// is the instance. Null as the instance applies the detour to every ITFReader.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.OneD.ITFReader), null, "decodeEnd", typeof(int).MakeArrayType(), typeof(global::ZXing.Common.BitArray));
				}
			}
			
			/// <summary>Obtiene o establece el molde para decodeRow(Int32, BitArray, IDictionary`2).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.ITFReader, int, global::ZXing.Common.BitArray, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow", 20)]
				set
				{
					// This overrides decodeRow for all instances. The detour is removed only when
					// the shims context ends.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.OneD.ITFReader), null, "decodeRow", typeof(global::ZXing.Result), typeof(int), typeof(global::ZXing.Common.BitArray), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
				}
			}
			
			/// <summary>Obtiene o establece el molde para decodeStart(BitArray).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.ITFReader, global::ZXing.Common.BitArray, int[]> decodeStartBitArray
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeStart", 36)]
				set
				{
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.OneD.ITFReader), null, "decodeStart", typeof(int).MakeArrayType(), typeof(global::ZXing.Common.BitArray));
				}
			}
			
			/// <summary>Obtiene o establece el molde para validateQuietZone(BitArray, Int32).</summary>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.ITFReader, global::ZXing.Common.BitArray, int, bool> validateQuietZoneBitArrayInt32
			{
				[Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("validateQuietZone", 36)]
				set
				{
					// Uses the same signature as the per-instance validateQuietZone (bool return,
					// BitArray and int parameters), with null as the instance.
					Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.OneD.ITFReader), null, "validateQuietZone", typeof(bool), typeof(global::ZXing.Common.BitArray), typeof(int));
				}
			}
		}
	}
}
