/*
 * Lets tests detour members of PDF417Reader through the Microsoft Fakes shim runtime. A detour can
 * target one wrapped reader, every reader through AllInstances, or the class's non-public static
 * helpers. Each property registers a delegate under the member's runtime name plus its return and
 * parameter types. That key is what keeps the two decode overloads, the static decode helper and
 * the two decodeMultiple overloads apart. Bind links this shim to an object implementing Reader or
 * MultipleBarcodeReader. Behavior sets what unshimmed members do for the whole type.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace ZXing.PDF417.Fakes
{
	/// <summary>Shim class for ZXing.PDF417.PDF417Reader</summary>
	[DebuggerNonUserCode]
	[DebuggerDisplay("Shim de PDF417Reader")]
	[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::ZXing.PDF417.PDF417Reader))]
	public class ShimPDF417Reader : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.PDF417.PDF417Reader>
	{
		/// <summary>Initializes a shim object of type ZXing.PDF417.PDF417Reader</summary>
		public ShimPDF417Reader()
		{
		}

		/// <summary>Initializes a shim object of type ZXing.PDF417.PDF417Reader with 1 instance(s).</summary>
		public ShimPDF417Reader(global::ZXing.PDF417.PDF417Reader instance) : base(instance)
		{
		}

		/// <summary>Switches the behavior of the ZXing.PDF417.PDF417Reader constructor to the current implementation.</summary>
		public static void BehaveAsCurrent()
		{
			// CurrentProxy sends calls to members without a shim to the real PDF417Reader code.
			Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
		}

		/// <summary>Switches the behavior of the ZXing.PDF417.PDF417Reader constructor to the not-implemented implementation.</summary>
		public static void BehaveAsNotImplemented()
		{
			// NotImplemented makes any PDF417Reader member without a shim throw when called.
			Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
		}

		/// <summary>Sets the behavior of the ZXing.PDF417.PDF417Reader constructor.</summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
		{
			// The property is write-only. The value goes straight to the runtime and is not stored
			// here.
			set {
				// The behavior is attached to the PDF417Reader type, not to the wrapped instance.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.PDF417.PDF417Reader), value);
			}
		}

		/// <summary>Binds the ShimPDF417Reader to the object implementing the addon.</summary>
		public ShimPDF417Reader Bind(global::ZXing.Reader target)
		{
			// A null target is rejected with ArgumentNullException naming the parameter, before
			// the shim runtime is called.
			if ((object)target == null) {
				throw new global::System.ArgumentNullException("target");
			}
			// The type arguments name the shimmed class, this shim class and the Reader interface,
			// so the runtime knows which interface's members the target supplies.
			global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.PDF417.PDF417Reader, ShimPDF417Reader, global::ZXing.Reader>(this, target);
			// Returning this lets a test chain calls, for example
			// Bind(readerTarget).Bind(multiTarget).
			return this;
		}

		/// <summary>Binds the ShimPDF417Reader to the object implementing the addon.</summary>
		public ShimPDF417Reader Bind(global::ZXing.Multi.MultipleBarcodeReader target)
		{
			// The same null check as the Reader overload, for the MultipleBarcodeReader target.
			if ((object)target == null) {
				throw new global::System.ArgumentNullException("target");
			}
			// Here the bound interface is MultipleBarcodeReader. Its members are resolved against
			// the target object.
			global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.PDF417.PDF417Reader, ShimPDF417Reader, global::ZXing.Multi.MultipleBarcodeReader>(this, target);
			// Returns the shim so binding can continue in one expression.
			return this;
		}

		/// <summary>Sets the shim stub for the decode method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap
		{
			// Several methods share the name decode. Only the parameter types passed to the
			// runtime select this single-BinaryBitmap overload.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decode", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// Uncurrify adds the PDF417Reader as the first argument. base.Instance limits the
				// detour to the wrapped reader. The key is Result returned and BinaryBitmap taken.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417Reader,global::ZXing.BinaryBitmap,global::ZXing.Result>)value.Uncurrify<global::ZXing.PDF417.PDF417Reader,global::ZXing.BinaryBitmap,global::ZXing.Result>(), typeof(global::ZXing.PDF417.PDF417Reader), (object)base.Instance, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap));
			}
		}

		/// <summary>Sets the shim stub for the decode method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
		{
			// This overload also takes the hint dictionary, so it is a separate detour from the
			// one-argument decode.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decode", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The signature lists Result, BinaryBitmap and IDictionary<DecodeHintType,
				// object>. A delegate set here never intercepts the one-argument decode.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417Reader,global::ZXing.BinaryBitmap,global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>,global::ZXing.Result>)value.Uncurrify<global::ZXing.PDF417.PDF417Reader,global::ZXing.BinaryBitmap,global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>,global::ZXing.Result>(), typeof(global::ZXing.PDF417.PDF417Reader), (object)base.Instance, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
			}
		}

		/// <summary>Sets the shim stub for the decode method.</summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, bool, global::ZXing.Result[]> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObjectBoolean
		{
			// This decode is static and non-public, so the property is static and the lookup uses
			// NonPublic and Static flags.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decode", global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic)]
			set {
				// SetShimNonPublicStatic takes no instance, so the detour covers every call. The
				// key is Result[] returned, with BinaryBitmap, the hint dictionary and a bool as
				// parameters, which separates it from the instance decode overloads.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), "decode", typeof(global::ZXing.Result[]), typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>), typeof(bool));
			}
		}

		/// <summary>Sets the shim stub for the decodeMultiple method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result[]> decodeMultipleBinaryBitmap
		{
			// The decodeMultiple overload taking only a BinaryBitmap, for the wrapped reader.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeMultiple", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The uncurried delegate takes the reader and the bitmap and returns Result[],
				// matching the key passed alongside it.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417Reader,global::ZXing.BinaryBitmap,global::ZXing.Result[]>)value.Uncurrify<global::ZXing.PDF417.PDF417Reader,global::ZXing.BinaryBitmap,global::ZXing.Result[]>(), typeof(global::ZXing.PDF417.PDF417Reader), (object)base.Instance, "decodeMultiple", typeof(global::ZXing.Result[]), typeof(global::ZXing.BinaryBitmap));
			}
		}

		/// <summary>Sets the shim stub for the decodeMultiple method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result[]> decodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObject
		{
			// The two-argument decodeMultiple that also receives hints.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeMultiple", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The hint dictionary type in the key keeps this detour apart from the
				// one-argument decodeMultiple.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417Reader,global::ZXing.BinaryBitmap,global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>,global::ZXing.Result[]>)value.Uncurrify<global::ZXing.PDF417.PDF417Reader,global::ZXing.BinaryBitmap,global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>,global::ZXing.Result[]>(), typeof(global::ZXing.PDF417.PDF417Reader), (object)base.Instance, "decodeMultiple", typeof(global::ZXing.Result[]), typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
			}
		}

		/// <summary>Sets the shim stub for the getMaxCodewordWidth method.</summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint[], int> getMaxCodewordWidthResultPointArray
		{
			// A non-public static helper that takes a ResultPoint array and returns an int. It is
			// shimmed without any instance.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getMaxCodewordWidth", global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic)]
			set {
				// The delegate is registered as is, since a static method has no receiver to
				// uncurry.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), "getMaxCodewordWidth", typeof(int), typeof(global::ZXing.ResultPoint[]));
			}
		}

		/// <summary>Sets the shim stub for the getMaxWidth method.</summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint, global::ZXing.ResultPoint, int> getMaxWidthResultPointResultPoint
		{
			// getMaxWidth takes two ResultPoint values and returns an int.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getMaxWidth", global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic)]
			set {
				// Two ResultPoint parameter types follow the int return type in the lookup key.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), "getMaxWidth", typeof(int), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint));
			}
		}

		/// <summary>Sets the shim stub for the getMinCodewordWidth method.</summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint[], int> getMinCodewordWidthResultPointArray
		{
			// The static counterpart of getMaxCodewordWidth with the same ResultPoint[] to int
			// signature.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getMinCodewordWidth", global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic)]
			set {
				// Only the name distinguishes this key from getMaxCodewordWidth, because the
				// return and parameter types are identical.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), "getMinCodewordWidth", typeof(int), typeof(global::ZXing.ResultPoint[]));
			}
		}

		/// <summary>Sets the shim stub for the getMinWidth method.</summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint, global::ZXing.ResultPoint, int> getMinWidthResultPointResultPoint
		{
			// getMinWidth mirrors getMaxWidth: two ResultPoint arguments, int result.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getMinWidth", global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic)]
			set {
				// Registered through the non-public static path, so it affects every caller.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), "getMinWidth", typeof(int), typeof(global::ZXing.ResultPoint), typeof(global::ZXing.ResultPoint));
			}
		}

		/// <summary>Sets the shim stub for the reset method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset
		{
			// reset takes no arguments. The stub is a plain Action.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("reset", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// Uncurrify turns the Action into Action<PDF417Reader>. The key holds only
				// typeof(void) because reset has no parameters.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417Reader>)value.Uncurrify<global::ZXing.PDF417.PDF417Reader>(), typeof(global::ZXing.PDF417.PDF417Reader), (object)base.Instance, "reset", typeof(void));
			}
		}

		/// <summary>Sets the shim stub for the .ctor method.</summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417Reader> Constructor
		{
			// The constructor shim is static, since it is set before any reader exists.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The delegate receives the reader under construction. With a null instance it
				// runs for every PDF417Reader created.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), (object)null, ".ctor", typeof(void));
			}
		}

		/// <summary>Shim type for the members of all instances of ZXing.PDF417.PDF417Reader</summary>
		public static class AllInstances
		{
			/// <summary>Sets the shim stub for the decode method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417Reader, global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap
			{
				// In AllInstances the delegates take the PDF417Reader explicitly, so they are
				// registered without Uncurrify. The static helpers are not here because they have
				// no receiver.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decode", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// A null instance applies the one-argument decode detour to every reader.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), (object)null, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap));
				}
			}

			/// <summary>Sets the shim stub for the decode method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417Reader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
			{
				// The delegate receives the reader, the bitmap and the hint dictionary.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decode", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// The dictionary type in the key selects the two-argument decode for all
					// readers.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), (object)null, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
				}
			}

			/// <summary>Sets the shim stub for the decodeMultiple method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417Reader, global::ZXing.BinaryBitmap, global::ZXing.Result[]> decodeMultipleBinaryBitmap
			{
				// decodeMultiple with a bitmap only, detoured on every reader.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeMultiple", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// Returns Result[]. The single BinaryBitmap parameter type fixes the overload.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), (object)null, "decodeMultiple", typeof(global::ZXing.Result[]), typeof(global::ZXing.BinaryBitmap));
				}
			}

			/// <summary>Sets the shim stub for the decodeMultiple method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417Reader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result[]> decodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObject
			{
				// decodeMultiple with hints, detoured on every reader.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("decodeMultiple", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// The key lists Result[], BinaryBitmap and the hint dictionary type.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), (object)null, "decodeMultiple", typeof(global::ZXing.Result[]), typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
				}
			}

			/// <summary>Sets the shim stub for the reset method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417Reader> reset
			{
				// The delegate receives the reader whose reset is being called.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("reset", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// Registered with no instance and a void-only signature, so reset on any
					// reader runs this stub.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417Reader), (object)null, "reset", typeof(void));
				}
			}
		}
	}
}
