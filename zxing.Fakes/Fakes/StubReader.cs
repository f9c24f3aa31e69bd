/*
 * Provides a test double for the ZXing.Reader interface, whose calls tests script by assigning the
 * public delegate fields. Each interface method first reports the call and its arguments to the
 * instance observer, if one is present. It then runs the matching delegate if set, and otherwise
 * returns what the instance behavior gives for the method's name. The methods are explicit
 * implementations, so tests must call them through a Reader reference.
 */
namespace ZXing.Fakes
{
	using Microsoft.QualityTools.Testing.Fakes.Stubs;
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.Resources;
	using System.Runtime.CompilerServices;
	using ZXing.QrCode.Internal;
	
	
	/// <summary>Stub type of ZXing.Reader</summary>
	[Microsoft.QualityTools.Testing.Fakes.Stubs.StubClassAttribute(typeof(global::ZXing.Reader))]
	[DebuggerDisplay("Stub of Reader")]
	[DebuggerNonUserCode()]
	public class StubReader : Microsoft.QualityTools.Testing.Fakes.Stubs.StubBase<ZXing.Reader>, ZXing.Reader
	{
		/// <summary>Initializes a new instance of the <see cref="StubReader" /> class.</summary>
		public StubReader()
		{
		}

		/// <summary>Sets the stub of Reader.decode(BinaryBitmap)</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result> DecodeBinaryBitmap;

		/// <summary>
		/// Both decode overloads pass the same name to the behavior, so a fallback result cannot
		/// tell them apart by name.
		/// </summary>
		Result Reader.decode(BinaryBitmap image)
		{
			var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
			if (observer != null)
			{
				// The cast to Reader is needed because decode is explicit; the delegate's declared
				// type selects the one-argument overload.
				Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result> currentMethod = ((Reader)this).decode;
				observer.Enter(typeof(global::ZXing.Reader), currentMethod, image);
			}
			// Copying the field to a local makes the null check and the call use the same
			// delegate.
			var hook = DecodeBinaryBitmap;
			if (hook != null)
				return hook(image);
			return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubReader, global::ZXing.Result>(this, "ZXing.Reader.decode");
		}

		/// <summary>Sets the stub of Reader.decode(BinaryBitmap, IDictionary`2)</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> DecodeBinaryBitmapIDictionaryOfDecodeHintTypeObject;

		Result Reader.decode(BinaryBitmap image, IDictionary<DecodeHintType, object> hints)
		{
			var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
			if (observer != null)
			{
				// Here the two-argument delegate type selects the overload with hints, and both
				// image and hints reach the observer.
				Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> currentMethod = ((Reader)this).decode;
				observer.Enter(typeof(global::ZXing.Reader), currentMethod, image, hints);
			}
			var hook = DecodeBinaryBitmapIDictionaryOfDecodeHintTypeObject;
			if (hook != null)
				return hook(image, hints);
			return ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.Result<StubReader, global::ZXing.Result>(this, "ZXing.Reader.decode");
		}

		/// <summary>Sets the stub of Reader.reset()</summary>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action Reset;

		void Reader.reset()
		{
			var observer = ((Microsoft.QualityTools.Testing.Fakes.Stubs.IStubObservable)this).InstanceObserver;
			if (observer != null)
			{
				Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action currentMethod = ((Reader)this).reset;
				observer.Enter(typeof(global::ZXing.Reader), currentMethod);
			}
			var hook = Reset;
			if (hook != null)
			{
				hook();
				// Returning here skips the behavior's void fallback, so only the delegate runs.
				return;
			}
			((Microsoft.QualityTools.Testing.Fakes.Stubs.IStub)this).InstanceBehavior.VoidResult<StubReader>(this, "ZXing.Reader.reset");
		}
	}
}
