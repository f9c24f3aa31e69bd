using System;
using System.Diagnostics;
using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using System.Collections.Generic;
using ZXing.Common;

namespace ZXing.QrCode.Internal.Fakes
{
	/// <summary>
	/// ZXing.QrCode.Internal.Encoder Shim Class
	/// </summary>
	[DebuggerNonUserCode]
	[DebuggerDisplay("Shim de Encoder")]
	[ShimClass(typeof(Encoder))]
	public sealed class ShimEncoder : ShimBase
	{
		/// <summary>
		/// Encoder is shimmed only through static members, so no shim object is ever created. The
		/// private constructor only hands the target type to the base.
		/// </summary>
		private ShimEncoder() : base(typeof(Encoder))
		{

		}

		/// <summary>
		/// Every Encoder method without its own shim runs its real body. This applies only while a
		/// ShimsContext is open.
		/// </summary>
		public static void BehaveAsCurrent()
		{
			Behavior = ShimBehaviors.CurrentProxy;
		}

		/// <summary>
		/// Every Encoder method without its own shim throws instead of running. A test then fails
		/// at the first call it did not stub, rather than silently running real encoding code.
		/// </summary>
		public static void BehaveAsNotImplemented()
		{
			Behavior = ShimBehaviors.NotImplemented;
		}

		/// <summary>
		/// There is no getter. The behaviour is attached to the whole Encoder type and applies to
		/// every method not shimmed explicitly.
		/// </summary>
		public static IShimBehavior Behavior
		{
			set
			{
				ShimBehaviors.AttachToType(typeof(Encoder), value);
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.#cctor"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.#cctor"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
		{
			[ShimMethod(".cctor", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				// A static constructor runs at most once per application domain, so this shim
				// takes effect only if it is set before Encoder is first touched. Once the real
				// body is replaced, Encoder's static fields keep their default values.
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), ".cctor", typeof(void), new Type[0]);
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.append8BitBytes(string,BitArray,string)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.append8BitBytes(string,BitArray,string)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string, global::ZXing.Common.BitArray, string> append8BitBytesStringBitArrayString
		{
			// The binding flags must match the target's accessibility. append8BitBytes is
			// non-public, so both the attribute and the runtime call use the non-public variants.
			[ShimMethod("append8BitBytes", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				// The method name, the return type and the Type array together pick the target.
				// Each must match the real signature exactly and in parameter order, or no method
				// matches.
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "append8BitBytes", typeof(void), new Type[] { typeof(string), typeof(global::ZXing.Common.BitArray), typeof(global::System.String) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.appendAlphanumericBytes(string,BitArray)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.appendAlphanumericBytes(string,BitArray)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string, global::ZXing.Common.BitArray> appendAlphanumericBytesStringBitArray
		{
			[ShimMethod("appendAlphanumericBytes", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "appendAlphanumericBytes", typeof(void), new Type[] { typeof(string), typeof(global::ZXing.Common.BitArray) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.appendBytes(string,Mode,BitArray,string)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.appendBytes(string,Mode,BitArray,string)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string, Mode, global::ZXing.Common.BitArray, string> appendBytesStringModeBitArrayString
		{
			[ShimMethod("appendBytes", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				// Mode sits between the string and the BitArray here, in the same order as the
				// delegate's type arguments. Reordering either list breaks the match.
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "appendBytes", typeof(void), new Type[] { typeof(string), typeof(Mode), typeof(global::ZXing.Common.BitArray), typeof(global::System.String) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.appendECI(CharacterSetECI,BitArray)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.appendECI(CharacterSetECI,BitArray)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.CharacterSetECI, global::ZXing.Common.BitArray> appendECICharacterSetECIBitArray
		{
			[ShimMethod("appendECI", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "appendECI", typeof(void), new Type[] { typeof(global::ZXing.Common.CharacterSetECI), typeof(global::ZXing.Common.BitArray) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.appendKanjiBytes(string,BitArray)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.appendKanjiBytes(string,BitArray)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string, global::ZXing.Common.BitArray> appendKanjiBytesStringBitArray
		{
			[ShimMethod("appendKanjiBytes", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "appendKanjiBytes", typeof(void), new Type[] { typeof(string), typeof(global::ZXing.Common.BitArray) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.appendLengthInfo(int,Version,Mode,BitArray)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.appendLengthInfo(int,Version,Mode,BitArray)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, Version, Mode, global::ZXing.Common.BitArray> appendLengthInfoInt32VersionModeBitArray
		{
			[ShimMethod("appendLengthInfo", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "appendLengthInfo", typeof(void), new Type[] { typeof(System.Int32), typeof(Version), typeof(Mode), typeof(global::ZXing.Common.BitArray) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.appendModeInfo(Mode,BitArray)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.appendModeInfo(Mode,BitArray)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Mode, global::ZXing.Common.BitArray> appendModeInfoModeBitArray
		{
			[ShimMethod("appendModeInfo", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "appendModeInfo", typeof(void), new Type[] { typeof(Mode), typeof(global::ZXing.Common.BitArray) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.appendNumericBytes(string,BitArray)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.appendNumericBytes(string,BitArray)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string, global::ZXing.Common.BitArray> appendNumericBytesStringBitArray
		{
			[ShimMethod("appendNumericBytes", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "appendNumericBytes", typeof(void), new Type[] { typeof(string), typeof(global::ZXing.Common.BitArray) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.calculateMaskPenalty(ByteMatrix)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.calculateMaskPenalty(ByteMatrix)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ByteMatrix, int> calculateMaskPenaltyByteMatrix
		{
			[ShimMethod("calculateMaskPenalty", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				// A Func's last type argument is its return type, and it has to agree with the
				// return type passed here (Int32). Action setters pass typeof(void) instead.
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "calculateMaskPenalty", typeof(System.Int32), new Type[] { typeof(ByteMatrix) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.chooseMaskPattern(BitArray,ErrorCorrectionLevel,Version,ByteMatrix)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.chooseMaskPattern(BitArray,ErrorCorrectionLevel,Version,ByteMatrix)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, ErrorCorrectionLevel, Version, ByteMatrix, int> chooseMaskPatternBitArrayErrorCorrectionLevelVersionByteMatrix
		{
			[ShimMethod("chooseMaskPattern", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				// The four parameter types follow the delegate's first four type arguments in the
				// same order; the fifth type argument, int, is the return type.
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "chooseMaskPattern", typeof(System.Int32), new Type[] { typeof(global::ZXing.Common.BitArray), typeof(ErrorCorrectionLevel), typeof(Version), typeof(ByteMatrix) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.chooseMode(string)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.chooseMode(string)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, Mode> chooseModeString
		{
			// This chooseMode overload is public and the one below is not, so the public and
			// non-public calls are not interchangeable between them.
			[ShimMethod("chooseMode", BindingFlags.Static | BindingFlags.Public)]
			set
			{
				ShimRuntime.SetShimPublicStatic(value, typeof(Encoder), "chooseMode", typeof(Mode), new Type[] { typeof(string) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.chooseMode(string,string)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.chooseMode(string,string)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, string, Mode> chooseModeStringString
		{
			// The property name's suffix spells out the parameter types, so that each overload
			// gets its own setter, e.g. chooseModeString versus chooseModeStringString.
			[ShimMethod("chooseMode", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "chooseMode", typeof(Mode), new Type[] { typeof(string), typeof(global::System.String) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.chooseVersion(int,ErrorCorrectionLevel)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.chooseVersion(int,ErrorCorrectionLevel)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, ErrorCorrectionLevel, Version> chooseVersionInt32ErrorCorrectionLevel
		{
			[ShimMethod("chooseVersion", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "chooseVersion", typeof(Version), new Type[] { typeof(System.Int32), typeof(ZXing.QrCode.Internal.ErrorCorrectionLevel) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.encode(string,ErrorCorrectionLevel)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.encode(string,ErrorCorrectionLevel)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, ErrorCorrectionLevel, global::ZXing.QrCode.Internal.QRCode> encodeStringErrorCorrectionLevel
		{
			// Both encode overloads are public and share one name, so only the Type array tells
			// them apart: two parameters here, three below.
			[ShimMethod("encode", BindingFlags.Static | BindingFlags.Public)]
			set
			{
				ShimRuntime.SetShimPublicStatic(value, typeof(Encoder), "encode", typeof(global::ZXing.QrCode.Internal.QRCode), new Type[] { typeof(System.String), typeof(ZXing.QrCode.Internal.ErrorCorrectionLevel) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.encode(string,ErrorCorrectionLevel,IDictionary{EncodeHintType,object})"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.encode(string,ErrorCorrectionLevel,IDictionary{EncodeHintType,object})"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, ErrorCorrectionLevel, IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.QrCode.Internal.QRCode> encodeStringErrorCorrectionLevelIDictionaryOfEncodeHintTypeObject
		{
			// The third type must be the closed generic IDictionary<EncodeHintType, object>
			// exactly as declared. A concrete dictionary type would not match the parameter.
			[ShimMethod("encode", BindingFlags.Static | BindingFlags.Public)]
			set
			{
				ShimRuntime.SetShimPublicStatic(value, typeof(Encoder), "encode", typeof(global::ZXing.QrCode.Internal.QRCode), new Type[] { typeof(global::System.String), typeof(ZXing.QrCode.Internal.ErrorCorrectionLevel), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.generateECBytes(byte[],int)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.generateECBytes(byte[],int)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, byte[]> generateECBytesByteArrayInt32
		{
			[ShimMethod("generateECBytes", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "generateECBytes", typeof(byte[]), new Type[] { typeof(byte[]), typeof(System.Int32) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.getAlphanumericCode(int)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.getAlphanumericCode(int)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int> getAlphanumericCodeInt32
		{
			[ShimMethod("getAlphanumericCode", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "getAlphanumericCode", typeof(System.Int32), new Type[] { typeof(System.Int32) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.getNumDataBytesAndNumECBytesForBlockID(int,int,int,int,int[],int[])"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.getNumDataBytesAndNumECBytesForBlockID(int,int,int,int,int[],int[])"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, int, int, int, int[], int[]> getNumDataBytesAndNumECBytesForBlockIDInt32Int32Int32Int32Int32ArrayInt32Array
		{
			// The two int[] arguments refer to the caller's arrays. A replacement that returns
			// results through them has to write their elements; assigning a new array to the
			// parameter is not seen by the caller.
			[ShimMethod("getNumDataBytesAndNumECBytesForBlockID", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "getNumDataBytesAndNumECBytesForBlockID", typeof(void), new Type[] { typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32), typeof(int[]), typeof(int[]) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.interleaveWithECBytes(BitArray,int,int,int)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.interleaveWithECBytes(BitArray,int,int,int)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray, int, int, int, global::ZXing.Common.BitArray> interleaveWithECBytesBitArrayInt32Int32Int32
		{
			[ShimMethod("interleaveWithECBytes", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				// The replacement's returned BitArray is handed straight back to the code that
				// called interleaveWithECBytes. Returning null passes null on to that caller.
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "interleaveWithECBytes", typeof(ZXing.Common.BitArray), new Type[] { typeof(global::ZXing.Common.BitArray), typeof(System.Int32), typeof(System.Int32), typeof(System.Int32) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.isOnlyDoubleByteKanji(string)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.isOnlyDoubleByteKanji(string)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, bool> isOnlyDoubleByteKanjiString
		{
			[ShimMethod("isOnlyDoubleByteKanji", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				// The return type is given as System.Boolean, which is the same type as the
				// delegate's bool; both spellings name one runtime type.
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "isOnlyDoubleByteKanji", typeof(System.Boolean), new Type[] { typeof(global::System.String) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="Encoder.terminateBits(int,BitArray)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="Encoder.terminateBits(int,BitArray)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, global::ZXing.Common.BitArray> terminateBitsInt32BitArray
		{
			[ShimMethod("terminateBits", BindingFlags.Static | BindingFlags.NonPublic)]
			set
			{
				ShimRuntime.SetShimNonPublicStatic(value, typeof(Encoder), "terminateBits", typeof(void), new Type[] { typeof(System.Int32), typeof(global::ZXing.Common.BitArray) });
			}
		}
	}
}
