/*
 * Lets tests detour QRCodeMultiReader's two decodeMultiple overloads, its parameterless
 * constructor, its static initializer, and the non-public ProcessStructuredAppend and
 * SaSequenceSort members. Each property passes ShimRuntime the member name, the return type and
 * the exact parameter types. Instance properties scope their detour to the wrapped object through
 * base.Instance, while AllInstances and the constructor shims pass null and apply to the whole
 * type. Non-public members are registered through SetShimNonPublicInstance or
 * SetShimNonPublicStatic rather than the public calls, so tests can replace these inner steps
 * without changing their accessibility. Two Bind overloads send either the Reader members or the
 * MultipleBarcodeReader members of the shimmed object to a supplied implementation.
 */
using System;

namespace ZXing.Multi.QrCode.Fakes
{
    /// <summary>Shim type for ZXing.Multi.QrCode.QRCodeMultiReader</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof (global::ZXing.Multi.QrCode.QRCodeMultiReader))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de QRCodeMultiReader")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    public class ShimQRCodeMultiReader : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Multi.QrCode.QRCodeMultiReader>
    {
        /// <summary>Behaves as current implementation and sets shims to observe the instance</summary>
        /// <remarks>
        /// This allows observing the instance and delegating to the current implementation
        /// </remarks>
        public static void BehaveAsCurrent()
        {
            // Applies type-wide: every member without a delegate keeps running its real
            // QRCodeMultiReader code.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (global::ZXing.Multi.QrCode.QRCodeMultiReader), global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy);
        }

        /// <summary>Behaves as NotImplemented</summary>
        /// <remarks>
        /// If the shim invokes an unimplemented delegate, an exception will be thrown
        /// </remarks>
        public static void BehaveAsNotImplemented()
        {
            // After this call, invoking any member that has no delegate throws, on every instance
            // of the type.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (global::ZXing.Multi.QrCode.QRCodeMultiReader), global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented);
        }

        /// <summary>Sets the shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // The assigned behavior replaces the previous one for all instances, not just the
                // wrapped one.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (global::ZXing.Multi.QrCode.QRCodeMultiReader), value);
            }
        }

        /// <summary>Sets the shim of QRCodeMultiReader.decodeMultiple(BinaryBitmap image)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result[]> decodeMultipleBinaryBitmap
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMultiple", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
            set
            {
                // The return type given is Result[], built with MakeArrayType. Together with the
                // single BinaryBitmap parameter, it identifies the one-argument decodeMultiple.
                // Uncurrify puts the instance first, and base.Instance confines the detour to the
                // wrapped reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::ZXing.BinaryBitmap, global::ZXing.Result[]>(value), typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), base.Instance, "decodeMultiple", typeof(global::ZXing.Result).MakeArrayType(), new global::System.Type[]{typeof(global::ZXing.BinaryBitmap)});
            }
        }

        /// <summary>Sets the shim of QRCodeMultiReader.QRCodeMultiReader()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Multi.QrCode.QRCodeMultiReader> Constructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
            set
            {
                // Registered with a null instance, so the delegate runs in place of the
                // parameterless constructor body for every QRCodeMultiReader created while the
                // shim is active. It receives the new object as its only argument.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), null, ".ctor", typeof(void), new global::System.Type[]{});
            }
        }

        /// <summary>Sets the shim of QRCodeMultiReader.decodeMultiple(BinaryBitmap image, IDictionary`2 hints)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result[]> decodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMultiple", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
            set
            {
                // The second type in the array, the hints dictionary, is all that separates this
                // overload from the one-argument decodeMultiple. Both overloads share the same
                // name and return type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result[]>(value), typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), base.Instance, "decodeMultiple", typeof(global::ZXing.Result).MakeArrayType(), new global::System.Type[]{typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
            }
        }

        /// <summary>Sets the shim of QRCodeMultiReader.ProcessStructuredAppend(List`1 results)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.List<global::ZXing.Result>, global::System.Collections.Generic.List<global::ZXing.Result>> ProcessStructuredAppendListOfResult
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ProcessStructuredAppend", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(36))]
            set
            {
                // ProcessStructuredAppend takes a List of Result and returns one. Because it is
                // not public, it goes through SetShimNonPublicInstance, but the delegate is still
                // adapted to take the instance first and is still scoped to base.Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::System.Collections.Generic.List<global::ZXing.Result>, global::System.Collections.Generic.List<global::ZXing.Result>>(value), typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), base.Instance, "ProcessStructuredAppend", typeof(global::System.Collections.Generic.List<global::ZXing.Result>), new global::System.Type[]{typeof(global::System.Collections.Generic.List<global::ZXing.Result>)});
            }
        }

        /// <summary>Sets the shim of QRCodeMultiReader.SaSequenceSort(Result res1, Result res2)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Result, global::ZXing.Result, int> SaSequenceSortResultResult
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("SaSequenceSort", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(36))]
            set
            {
                // The delegate receives the two Results in the order the real caller passes them,
                // and its int becomes the method's return value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::ZXing.Result, global::ZXing.Result, int>(value), typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), base.Instance, "SaSequenceSort", typeof(int), new global::System.Type[]{typeof(global::ZXing.Result), typeof(global::ZXing.Result)});
            }
        }

        /// <summary>Sets the shim of QRCodeMultiReader.QRCodeMultiReader()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(40))]
            set
            {
                // Replaces the type initializer. It has no instance or arguments, so it is
                // registered through the non-public static call with an empty type array. Because
                // a type initializer runs at most once, this detour matters only if it is in place
                // before QRCodeMultiReader is first used.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), ".cctor", typeof(void), new global::System.Type[]{});
            }
        }

        /// <summary>Initializes a new instance</summary>
        public ShimQRCodeMultiReader()
            : base()
        {
        }

        /// <summary>Initializes a new instance</summary>
        public ShimQRCodeMultiReader(global::ZXing.Multi.QrCode.QRCodeMultiReader instance)
            : base(instance)
        {
        }

        /// <summary>Binds the <see cref="ZXing.Multi.QrCode.Fakes.ShimQRCodeMultiReader" /> instance with its base type instance</summary>
        /// <param name="target">The base type instance</param>
        public ShimQRCodeMultiReader Bind(global::ZXing.Reader target)
        {
            if (((object)target == null))
            {
                // A null target is rejected before any binding is attempted.
                throw new global::System.ArgumentNullException("target");
            }
            // Routes the Reader interface members of the shimmed object to target's
            // implementations.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::ZXing.Multi.QrCode.Fakes.ShimQRCodeMultiReader, global::ZXing.Reader>(this, target);
            // Returns this so binding can be chained with other setup.
            return this;
        }

        /// <summary>Binds the <see cref="ZXing.Multi.QrCode.Fakes.ShimQRCodeMultiReader" /> instance with its base type instance</summary>
        /// <param name="target">The base type instance</param>
        public ShimQRCodeMultiReader Bind(global::ZXing.Multi.MultipleBarcodeReader target)
        {
            if (((object)target == null))
            {
                throw new global::System.ArgumentNullException("target");
            }
            // Covers only the MultipleBarcodeReader members. Each Bind overload handles its own
            // interface type, so routing both interfaces takes two calls.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::ZXing.Multi.QrCode.Fakes.ShimQRCodeMultiReader, global::ZXing.Multi.MultipleBarcodeReader>(this, target);
            return this;
        }

        /// <summary>Provides access to static methods</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim of QRCodeMultiReader.decodeMultiple(BinaryBitmap image)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::ZXing.BinaryBitmap, global::ZXing.Result[]> decodeMultipleBinaryBitmap
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMultiple", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
                set
                {
                    // The delegate takes the reader as its first parameter, so it is registered as
                    // given, with a null instance, and applies to all QRCodeMultiReader objects.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), null, "decodeMultiple", typeof(global::ZXing.Result).MakeArrayType(), new global::System.Type[]{typeof(global::ZXing.BinaryBitmap)});
                }
            }

            /// <summary>Sets the shim of QRCodeMultiReader.decodeMultiple(BinaryBitmap image, IDictionary`2 hints)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result[]> decodeMultipleBinaryBitmapIDictionaryOfDecodeHintTypeObject
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMultiple", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
                set
                {
                    // Type-wide version of the hints overload, told apart from the one-argument
                    // version only by its two-entry parameter array.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), null, "decodeMultiple", typeof(global::ZXing.Result).MakeArrayType(), new global::System.Type[]{typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
                }
            }

            /// <summary>Sets the shim of QRCodeMultiReader.ProcessStructuredAppend(List`1 results)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::System.Collections.Generic.List<global::ZXing.Result>, global::System.Collections.Generic.List<global::ZXing.Result>> ProcessStructuredAppendListOfResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ProcessStructuredAppend", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(36))]
                set
                {
                    // Non-public and type-wide: every reader's ProcessStructuredAppend call goes
                    // to this delegate, with the reader passed first.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), null, "ProcessStructuredAppend", typeof(global::System.Collections.Generic.List<global::ZXing.Result>), new global::System.Type[]{typeof(global::System.Collections.Generic.List<global::ZXing.Result>)});
                }
            }

            /// <summary>Sets the shim of QRCodeMultiReader.SaSequenceSort(Result res1, Result res2)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Multi.QrCode.QRCodeMultiReader, global::ZXing.Result, global::ZXing.Result, int> SaSequenceSortResultResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("SaSequenceSort", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(36))]
                set
                {
                    // Every instance's SaSequenceSort call goes to this delegate. It receives the
                    // reader, then the two Results, and returns the int result.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Multi.QrCode.QRCodeMultiReader), null, "SaSequenceSort", typeof(int), new global::System.Type[]{typeof(global::ZXing.Result), typeof(global::ZXing.Result)});
                }
            }
        }
    }
}
