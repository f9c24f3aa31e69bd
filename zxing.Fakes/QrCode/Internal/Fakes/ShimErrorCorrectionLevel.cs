using System;
using System.Diagnostics;
using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes.Shims;

namespace ZXing.QrCode.Internal.Fakes
{
	/// <summary>
	/// ZXing.QrCode.Internal.ErrorCorrectionLevel Shim Class
	/// </summary>
	[DebuggerNonUserCode]
	[DebuggerDisplay("Shim de ErrorCorrectionLevel")]
	[ShimClass(typeof(ErrorCorrectionLevel))]
	public class ShimErrorCorrectionLevel : ShimBase<ErrorCorrectionLevel>
	{
		/// <summary>
		/// The parameterless form lets the shim base supply the wrapped ErrorCorrectionLevel,
		/// exposed as Instance. Instance shims set on this object affect only that object.
		/// </summary>
		public ShimErrorCorrectionLevel()
		{

		}

		/// <summary>
		/// Wraps an existing object, so only that object is detoured. Every other
		/// ErrorCorrectionLevel keeps its real behaviour unless AllInstances is used.
		/// </summary>
		public ShimErrorCorrectionLevel(ErrorCorrectionLevel instance) : base(instance)
		{

		}

		/// <summary>
		/// Unshimmed members run their real code on every ErrorCorrectionLevel, not just on wrapped
		/// ones.
		/// </summary>
		public static void BehaveAsCurrent()
		{
			Behavior = ShimBehaviors.CurrentProxy;
		}

		/// <summary>
		/// Unshimmed members throw on every ErrorCorrectionLevel. This makes any call a test did
		/// not stub visible.
		/// </summary>
		public static void BehaveAsNotImplemented()
		{
			Behavior = ShimBehaviors.NotImplemented;
		}

		public static IShimBehavior Behavior
		{
			set
			{
				// Attaches to the type, so the setting covers all instances and static members at
				// once.
				ShimBehaviors.AttachToType(typeof(ErrorCorrectionLevel), value);
			}
		}

		/// <summary>
		/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.Bits.get()"/>.
		/// </summary>
		/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.Bits.get()"/>.</returns>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> BitsGet
		{
			[ShimMethod("get_Bits", BindingFlags.Instance | BindingFlags.Public)]
			set
			{
				// Uncurrify turns the receiver-less Func<int> into Func<ErrorCorrectionLevel, int>
				// by ignoring the receiver. Passing Instance restricts the detour to the wrapped
				// object.
				ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ErrorCorrectionLevel, int>(value), typeof(ErrorCorrectionLevel), Instance, "get_Bits", typeof(System.Int32), new Type[0]);
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ErrorCorrectionLevel(int, int, string)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ErrorCorrectionLevel(int, int, string)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ErrorCorrectionLevel, int, int, string> ConstructorInt32Int32String
		{
			[ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)]
			set
			{
				// The null instance makes this replace the constructor for every new
				// ErrorCorrectionLevel. The delegate's first argument is the object under
				// construction, and its fields stay at their defaults unless the delegate assigns
				// them.
				ShimRuntime.SetShimNonPublicInstance(value, typeof(ErrorCorrectionLevel),  null, ".ctor", typeof(void), new Type[] { typeof(System.Int32), typeof(System.Int32), typeof(System.String) });
			}
		}
		/// <summary>
		/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.Name.get()"/>.
		/// </summary>
		/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.Name.get()"/>.</returns>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> NameGet
		{
			[ShimMethod("get_Name", BindingFlags.Instance | BindingFlags.Public)]
			set
			{
				ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ErrorCorrectionLevel, string>(value), typeof(ErrorCorrectionLevel), Instance, "get_Name", typeof(System.String), new Type[0]);
			}
		}
		/// <summary>
		/// Sets the shim for <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.#cctor()"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.#cctor()"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
		{
			[ShimMethod(".cctor", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				// Must be set before ErrorCorrectionLevel is first used, because its static
				// constructor runs only once per application domain.
				ShimRuntime.SetShimNonPublicStatic(value, typeof(ErrorCorrectionLevel), ".cctor", typeof(void), new Type[0]);
			}
		}
		/// <summary>
		/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ToString()"/>.
		/// </summary>
		/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ToString()"/>.</returns>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
		{
			// This property hides the inherited ToString method on the shim class. Assigning it
			// detours ErrorCorrectionLevel.ToString on the wrapped object, not the shim's own
			// ToString.
			[ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
			set
			{
				ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ErrorCorrectionLevel, string>(value), typeof(ErrorCorrectionLevel), Instance, "ToString", typeof(System.String), new Type[0]);
			}
		}
		/// <summary>
		/// Sets the shim for <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.forBits(int)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.forBits(int)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, ZXing.QrCode.Internal.ErrorCorrectionLevel> forBitsInt32
		{
			[ShimMethod("forBits", BindingFlags.Static | BindingFlags.Public)]
			set
			{
				ShimRuntime.SetShimPublicStatic(value, typeof(ErrorCorrectionLevel), "forBits", typeof(ZXing.QrCode.Internal.ErrorCorrectionLevel), new Type[] { typeof(System.Int32) });
			}
		}
		/// <summary>
		/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ordinal()"/>.
		/// </summary>
		/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ordinal()"/>.</returns>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> ordinal
		{
			[ShimMethod("ordinal", BindingFlags.Instance | BindingFlags.Public)]
			set
			{
				ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ErrorCorrectionLevel, int>(value), typeof(ErrorCorrectionLevel), Instance, "ordinal", typeof(System.Int32), new Type[0]);
			}
		}

		/// <summary>
		/// Defines an allInstances Shim class.
		/// </summary>
		public static class AllInstances
		{
			/// <summary>
			/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.Bits.get()"/>.
			/// </summary>
			/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.Bits.get()"/>.</returns>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.ErrorCorrectionLevel, int> BitsGet
			{
				[ShimMethod("get_Bits", BindingFlags.Instance | BindingFlags.Public)]
				set
				{
					// A null instance applies the detour to every ErrorCorrectionLevel. Unlike the
					// instance setter, the delegate receives the receiver as its first argument,
					// so one delegate can answer differently per object.
					ShimRuntime.SetShimPublicInstance( value, typeof(ErrorCorrectionLevel), null, "get_Bits", typeof(System.Int32), new Type[0]);
				}
			}
			/// <summary>
			/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.Name.get()"/>.
			/// </summary>
			/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.Name.get()"/>.</returns>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.ErrorCorrectionLevel, string> NameGet
			{
				[ShimMethod("get_Name", BindingFlags.Instance | BindingFlags.Public)]
				set
				{
					ShimRuntime.SetShimPublicInstance(value, typeof(ErrorCorrectionLevel), null, "get_Name", typeof(System.String), new Type[0]);
				}
			}
			/// <summary>
			/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ToString()"/>.
			/// </summary>
			/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ToString()"/>.</returns>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.ErrorCorrectionLevel, string> ToString01
			{
				[ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
				set
				{
					ShimRuntime.SetShimPublicInstance(value, typeof(ErrorCorrectionLevel), null, "ToString", typeof(System.String), new Type[0]);
				}
			}
			/// <summary>
			/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ordinal()"/>.
			/// </summary>
			/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.ErrorCorrectionLevel.ordinal()"/>.</returns>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.ErrorCorrectionLevel, int> ordinal
			{
				[ShimMethod("ordinal", BindingFlags.Instance | BindingFlags.Public)]
				set
				{
					// The delegate gets the receiver first and returns the ordinal, matching Int32
					// as the declared return type.
					ShimRuntime.SetShimPublicInstance(value, typeof(ErrorCorrectionLevel), null, "ordinal", typeof(System.Int32), new Type[0]);
				}
			}
		}
	}
}
