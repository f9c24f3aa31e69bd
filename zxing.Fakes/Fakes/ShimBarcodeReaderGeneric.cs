/*
 * Lets a test replace members of one BarcodeReaderGeneric<T> object, or of the type as a whole,
 * with delegates. A shim made around a reader keeps it as base.Instance. Each instance-level
 * write-only property adapts its instance-free delegate with Uncurrify into the reader-taking form
 * and registers it with ShimRuntime against that single object, under the member's name, return
 * type and parameter types. Static properties cover the constructors, the static constructor and
 * static members, and apply type-wide. Behavior and its two helpers attach an IShimBehavior to the
 * closed type, and the Bind overloads tie an interface's members of the wrapped reader to another
 * implementation.
 */
using System;
using System.Collections.Generic;
using Microsoft.QualityTools.Testing.Fakes;

namespace ZXing.Fakes
{
    /// <summary>
    /// Shim for type <see cref="BarcodeReaderGeneric&lt;T&gt;" />.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::System.Diagnostics.DebuggerDisplay("Shim de BarcodeReaderGeneric`1")]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(BarcodeReaderGeneric<>))]
    public partial class ShimBarcodeReaderGeneric<T> : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<BarcodeReaderGeneric<T>>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimBarcodeReaderGeneric{T}" /> class.
        /// </summary>
        public ShimBarcodeReaderGeneric()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ShimBarcodeReaderGeneric{T}" /> class.
        /// </summary>
        /// <param name="instance">
        /// The instance.
        /// </param>
        public ShimBarcodeReaderGeneric(BarcodeReaderGeneric<T> instance) : base(instance)
        {
        }

        /// <summary>
        /// Sets the shim of get_AutoRotate.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> AutoRotateGet
        {
            // As in the AllInstances class, 20 sits beside the public call; here, though, the
            // registration is tied to one object rather than to null.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_AutoRotate", 20)]
            set
            {
                // Uncurrify turns the instance-free Func<bool> into a
                // Func<BarcodeReaderGeneric<T>, bool>, and base.Instance then restricts it to the
                // wrapped reader. Example: new ShimBarcodeReaderGeneric<Foo>(reader) {
                // AutoRotateGet = () => true } makes reader.AutoRotate true, while other readers
                // keep the real getter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, bool>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_AutoRotate", typeof(bool), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of set_AutoRotate.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> AutoRotateSetBoolean
        {
            // The attribute names the member being replaced; the same string is passed as the name
            // to ShimRuntime just below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_AutoRotate", 20)]
            set
            {
                // The user delegate sees only the new bool; the reader argument that Uncurrify
                // adds in front is filled with the wrapped reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, bool>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "set_AutoRotate", typeof(void), new global::System.Type[] { typeof(bool) });
            }
        }

        /// <summary>
        /// Sets the shim behavior of the type to the current proxy.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Goes through the Behavior setter, so this and BehaveAsNotImplemented both end in
            // AttachToType on the same closed type.
            ShimBarcodeReaderGeneric<T>.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Sets the shim behavior of the type to not implemented.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Members of BarcodeReaderGeneric<T> that the test has not shimmed are then handled by
            // the NotImplemented behavior instead of their real bodies.
            ShimBarcodeReaderGeneric<T>.Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Sets the shim behavior attached to the type.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Behavior has a setter only; there is no way through this class to read back which
            // behavior is attached.
            set
            {
                // typeof(BarcodeReaderGeneric<T>) is the closed type, so a behavior set through
                // ShimBarcodeReaderGeneric<Foo> names BarcodeReaderGeneric<Foo> and not other
                // closings.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(BarcodeReaderGeneric<T>), value);
            }
        }

        /// <summary>
        /// Binds this shim instance
        /// </summary>
        public ShimBarcodeReaderGeneric<T> Bind(global::ZXing.IBarcodeReaderGeneric<T> target)
        {
            // The cast to object makes this a plain reference comparison with null.
            if ((object)target == null)
            {
                // Thrown before anything reaches ShimRuntime, so a null target registers nothing
                // and the shim's earlier bindings stay in place.
                throw new global::System.ArgumentNullException("target");
            }

            // The three type arguments name the shimmed class, this shim class and the interface.
            // The interface argument decides which set of members of the wrapped reader is bound
            // to target.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.BarcodeReaderGeneric<T>, global::ZXing.Fakes.ShimBarcodeReaderGeneric<T>, global::ZXing.IBarcodeReaderGeneric<T>>(this, target);
            // Returning this lets calls chain, e.g. new
            // ShimBarcodeReaderGeneric<Foo>(reader).Bind(single).Bind(multi).
            return this;
        }

        /// <summary>
        /// Binds this shim instance
        /// </summary>
        public ShimBarcodeReaderGeneric<T> Bind(global::ZXing.IMultipleBarcodeReaderGeneric<T> target)
        {
            if ((object)target == null)
            {
                throw new global::System.ArgumentNullException("target");
            }

            // Differs from the overload above only in the interface type argument. A value whose
            // static type implements both interfaces makes Bind(x) ambiguous at compile time, so
            // cast it to one interface to choose the overload.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.BarcodeReaderGeneric<T>, global::ZXing.Fakes.ShimBarcodeReaderGeneric<T>, global::ZXing.IMultipleBarcodeReaderGeneric<T>>(this, target);
            return this;
        }

        /// <summary>
        /// Sets the shim of get_CharacterSet.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> CharacterSetGet
        {
            // Shims set through this instance affect only base.Instance; to change CharacterSet on
            // every reader, use AllInstances.CharacterSetGet instead.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CharacterSet", 20)]
            set
            {
                // In Uncurrify<BarcodeReaderGeneric<T>, string>, the first type argument is the
                // instance slot added in front, and the last is the getter's return type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, string>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_CharacterSet", typeof(string), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of set_CharacterSet.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> CharacterSetSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_CharacterSet", 20)]
            set
            {
                // For setters the last Uncurrify type argument is the parameter, not a result:
                // Action<string> becomes an action over (reader, string).
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, string>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "set_CharacterSet", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// Sets the shim of the parameterless constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>> Constructor
        {
            // Constructor shims are static because there is no wrapped object yet; the instance
            // argument below is null, and the delegate receives the object under construction.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The empty Type array picks the parameterless constructor. The real constructor
                // body does not run while this shim is set, so any field the delegate leaves alone
                // keeps its type's default value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, ".ctor", typeof(void), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of the constructor taking a reader, a luminance source factory and a binarizer factory.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, Reader, global::System.Func<T, LuminanceSource>, global::System.Func<LuminanceSource, Binarizer>> ConstructorReaderFuncOfT0LuminanceSourceFuncOfLuminanceSourceBinarizer
        {
            // All three constructor properties carry the name .ctor; their Action types and Type
            // arrays, not the attribute, tell the overloads apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Three parameter types pick the overload taking a Reader and the two factory
                // delegates; the delegate receives the new object first, then those three
                // arguments in order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, ".ctor", typeof(void), new global::System.Type[] { typeof(Reader), typeof(global::System.Func<T, LuminanceSource>), typeof(global::System.Func<LuminanceSource, Binarizer>) });
            }
        }

        /// <summary>
        /// Sets the shim of the constructor taking a reader, a luminance source factory, a binarizer factory and a raw luminance source factory.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, Reader, global::System.Func<T, LuminanceSource>, global::System.Func<LuminanceSource, Binarizer>, global::System.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, LuminanceSource>> ConstructorReaderFuncOfT0LuminanceSourceFuncOfLuminanceSourceBinarizerFuncOfByteArrayInt32Int32RGBLuminanceSourceBitmapFormatLuminanceSource
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The fourth entry, the raw-bytes factory type, separates this overload from the
                // three-parameter one. A delegate meant for one cannot be assigned to the other
                // because their Action types differ.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, ".ctor", typeof(void), new global::System.Type[] { typeof(Reader), typeof(global::System.Func<T, LuminanceSource>), typeof(global::System.Func<LuminanceSource, Binarizer>), typeof(global::System.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, LuminanceSource>) });
            }
        }

        /// <summary>
        /// Sets the shim of get_CreateBinarizer.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Func<LuminanceSource, Binarizer>> CreateBinarizerGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CreateBinarizer", 36)]
            set
            {
                // get_CreateBinarizer is non-public, so this uses SetShimNonPublicInstance with
                // 36. The user delegate returns a factory, e.g. () => src => someBinarizer, which
                // is what the property yields on the wrapped reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Func<LuminanceSource, Binarizer>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_CreateBinarizer", typeof(global::System.Func<LuminanceSource, Binarizer>), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of get_CreateLuminanceSource.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Func<T, LuminanceSource>> CreateLuminanceSourceGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CreateLuminanceSource", 36)]
            set
            {
                // Same as CreateBinarizerGet, with a Func<T, LuminanceSource> as the value
                // returned for the wrapped reader only.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Func<T, LuminanceSource>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_CreateLuminanceSource", typeof(global::System.Func<T, LuminanceSource>), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of Decode for raw bytes.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result> DecodeByteArrayInt32Int32RGBLuminanceSourceBitmapFormat
        {
            // Three instance properties in this class carry the attribute name Decode; the
            // parameter list in each call below picks the overload.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Decode", 20)]
            set
            {
                // Uncurrify takes six type arguments here: the reader slot, the four parameters in
                // the same order as the Type array, and Result last.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, byte[], int, int, RGBLuminanceSource.BitmapFormat, Result>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "Decode", typeof(Result), new global::System.Type[] { typeof(byte).MakeArrayType(), typeof(int), typeof(int), typeof(RGBLuminanceSource.BitmapFormat) });
            }
        }

        /// <summary>
        /// Sets the shim of Decode for a luminance source.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource, Result> DecodeLuminanceSource
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Decode", 20)]
            set
            {
                // Matched by the name Decode and the single parameter LuminanceSource; the
                // overload taking T is registered separately by DecodeT0.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, LuminanceSource, Result>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "Decode", typeof(Result), new global::System.Type[] { typeof(LuminanceSource) });
            }
        }

        /// <summary>
        /// Sets the shim of DecodeMultiple for raw bytes.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, Result[]> DecodeMultipleByteArrayInt32Int32RGBLuminanceSourceBitmapFormat
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("DecodeMultiple", 20)]
            set
            {
                // Same four parameters as the raw-bytes Decode; the two are told apart by the name
                // DecodeMultiple and the Result[] return built by MakeArrayType.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, byte[], int, int, RGBLuminanceSource.BitmapFormat, Result[]>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "DecodeMultiple", typeof(Result).MakeArrayType(), new global::System.Type[] { typeof(byte).MakeArrayType(), typeof(int), typeof(int), typeof(RGBLuminanceSource.BitmapFormat) });
            }
        }

        /// <summary>
        /// Sets the shim of DecodeMultiple for a luminance source.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource, Result[]> DecodeMultipleLuminanceSource
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("DecodeMultiple", 20)]
            set
            {
                // Uncurrify<BarcodeReaderGeneric<T>, LuminanceSource, Result[]> gives (reader,
                // source) => Result[]; the user delegate deals with the source only.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, LuminanceSource, Result[]>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "DecodeMultiple", typeof(Result).MakeArrayType(), new global::System.Type[] { typeof(LuminanceSource) });
            }
        }

        /// <summary>
        /// Sets the shim of DecodeMultiple for an image.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<T, Result[]> DecodeMultipleT0
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("DecodeMultiple", 20)]
            set
            {
                // typeof(T) takes the closed argument; for ShimBarcodeReaderGeneric<Foo> this is
                // DecodeMultiple(Foo) on the wrapped reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, T, Result[]>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "DecodeMultiple", typeof(Result).MakeArrayType(), new global::System.Type[] { typeof(T) });
            }
        }

        /// <summary>
        /// Sets the shim of Decode for an image.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<T, Result> DecodeT0
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Decode", 20)]
            set
            {
                // Example: DecodeT0 = img => null makes Decode on the wrapped reader return null
                // for any image, while other readers still run the real Decode.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, T, Result>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "Decode", typeof(Result), new global::System.Type[] { typeof(T) });
            }
        }

        /// <summary>
        /// Sets the shim of OnResultFound.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<Result> OnResultFoundResult
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnResultFound", 36)]
            set
            {
                // Non-public void method: the user delegate gets only the Result, and the real
                // OnResultFound body is skipped for the wrapped reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, Result>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "OnResultFound", typeof(void), new global::System.Type[] { typeof(Result) });
            }
        }

        /// <summary>
        /// Sets the shim of OnResultPointFound.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ResultPoint> OnResultPointFoundResultPoint
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnResultPointFound", 36)]
            set
            {
                // Keyed on one ResultPoint parameter, so OnResultFound and OnResultPointFound can
                // be shimmed independently on the same reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, ResultPoint>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "OnResultPointFound", typeof(void), new global::System.Type[] { typeof(ResultPoint) });
            }
        }

        /// <summary>
        /// Sets the shim of OnResultsFound.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Collections.Generic.IEnumerable<Result>> OnResultsFoundIEnumerableOfResult
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnResultsFound", 36)]
            set
            {
                // The Type array uses the declared IEnumerable<Result>, whatever collection class
                // is passed at the call.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Collections.Generic.IEnumerable<Result>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "OnResultsFound", typeof(void), new global::System.Type[] { typeof(global::System.Collections.Generic.IEnumerable<Result>) });
            }
        }

        /// <summary>
        /// Sets the shim of get_Options.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.DecodingOptions> OptionsGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Options", 20)]
            set
            {
                // The return type is DecodingOptions written out with its namespace; the user
                // delegate supplies the object that get_Options returns for the wrapped reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::ZXing.Common.DecodingOptions>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_Options", typeof(global::ZXing.Common.DecodingOptions), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of set_Options.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Common.DecodingOptions> OptionsSetDecodingOptions
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Options", 20)]
            set
            {
                // With this shim set, the wrapped reader's real set_Options does not run, so its
                // options stay as they were unless the delegate records them.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::ZXing.Common.DecodingOptions>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "set_Options", typeof(void), new global::System.Type[] { typeof(global::ZXing.Common.DecodingOptions) });
            }
        }

        /// <summary>
        /// Sets the shim of get_PossibleFormats.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PossibleFormats", 20)]
            set
            {
                // The getter's IList<BarcodeFormat> comes straight from the user delegate; a
                // delegate that returns one shared list lets test code and the reader's callers
                // see the same entries.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Collections.Generic.IList<BarcodeFormat>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_PossibleFormats", typeof(global::System.Collections.Generic.IList<BarcodeFormat>), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of set_PossibleFormats.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsSetIListOfBarcodeFormat
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_PossibleFormats", 20)]
            set
            {
                // The getter and setter of PossibleFormats are separate shims; setting only one
                // lets the other keep its real behavior, so reads and writes can disagree.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Collections.Generic.IList<BarcodeFormat>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "set_PossibleFormats", typeof(void), new global::System.Type[] { typeof(global::System.Collections.Generic.IList<BarcodeFormat>) });
            }
        }

        /// <summary>
        /// Sets the shim of get_PureBarcode.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> PureBarcodeGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PureBarcode", 20)]
            set
            {
                // All the bool getters here (AutoRotate, PureBarcode, TryHarder, TryInverted)
                // share the form Uncurrify<BarcodeReaderGeneric<T>, bool> with an empty Type
                // array; only the name tells them apart.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, bool>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_PureBarcode", typeof(bool), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of set_PureBarcode.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> PureBarcodeSetBoolean
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_PureBarcode", 20)]
            set
            {
                // Same bool-setter form as AutoRotateSetBoolean; the name is the only part of the
                // key that differs.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, bool>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "set_PureBarcode", typeof(void), new global::System.Type[] { typeof(bool) });
            }
        }

        /// <summary>
        /// Sets the shim of get_Reader.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<Reader> ReaderGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Reader", 36)]
            set
            {
                // get_Reader is non-public and returns a Reader; the delegate's value is what the
                // wrapped reader gets when that property is read.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, Reader>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_Reader", typeof(Reader), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of add_ResultFound.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Action<Result>> ResultFoundAddActionOfResult
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_ResultFound", 20)]
            set
            {
                // add_ResultFound and remove_ResultFound are separate methods. Shimming only the
                // add accessor sends subscriptions on the wrapped reader to the delegate, while
                // removal still runs real code.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Action<Result>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "add_ResultFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<Result>) });
            }
        }

        /// <summary>
        /// Sets the shim of remove_ResultFound.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Action<Result>> ResultFoundRemoveActionOfResult
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_ResultFound", 20)]
            set
            {
                // The user delegate gets the Action<Result> being detached; the instance slot from
                // Uncurrify is filled with the wrapped reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Action<Result>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "remove_ResultFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<Result>) });
            }
        }

        /// <summary>
        /// Sets the shim of add_ResultPointFound.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Action<ResultPoint>> ResultPointFoundAddActionOfResultPoint
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_ResultPointFound", 20)]
            set
            {
                // Same add/remove split for ResultPointFound, with handlers typed
                // Action<ResultPoint>.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Action<ResultPoint>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "add_ResultPointFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<ResultPoint>) });
            }
        }

        /// <summary>
        /// Sets the shim of remove_ResultPointFound.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Action<ResultPoint>> ResultPointFoundRemoveActionOfResultPoint
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_ResultPointFound", 20)]
            set
            {
                // The delegate receives the Action<ResultPoint> passed to -= on the wrapped
                // reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Action<ResultPoint>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "remove_ResultPointFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<ResultPoint>) });
            }
        }

        /// <summary>
        /// Sets the shim of the static constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // In this class 40 sits only beside SetShimNonPublicStatic, just as 20 and 36 pair
            // with the public and non-public instance calls.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set
            {
                // No instance argument and no Uncurrify, since a static member has no instance. A
                // type initializer runs at most once per closed type, so this shim replaces it
                // only if it is set before BarcodeReaderGeneric<T> is first used.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(BarcodeReaderGeneric<T>), ".cctor", typeof(void), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of get_TryHarder.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> TryHarderGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_TryHarder", 20)]
            set
            {
                // Example: TryHarderGet = () => true makes the wrapped reader report true on every
                // read.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, bool>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_TryHarder", typeof(bool), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of set_TryHarder.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> TryHarderSetBoolean
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_TryHarder", 20)]
            set
            {
                // The user delegate receives just the bool, and the wrapped reader's TryHarder
                // flag is left unchanged unless the delegate changes it.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, bool>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "set_TryHarder", typeof(void), new global::System.Type[] { typeof(bool) });
            }
        }

        /// <summary>
        /// Sets the shim of get_TryInverted.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> TryInvertedGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_TryInverted", 20)]
            set
            {
                // Keyed like the other bool getters, with no parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, bool>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "get_TryInverted", typeof(bool), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim of set_TryInverted.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> TryInvertedSetBoolean
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_TryInverted", 20)]
            set
            {
                // Shimming this setter does not change what TryInvertedGet returns, because each
                // accessor is a separate registration.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, bool>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "set_TryInverted", typeof(void), new global::System.Type[] { typeof(bool) });
            }
        }

        /// <summary>
        /// Sets the shim of the default binarizer factory of the static constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<LuminanceSource, Binarizer> _cctorb__2LuminanceSource
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("<.cctor>b__2", 40)]
            set
            {
                // The static member named <.cctor>b__2 is used as it stands. The delegate is a
                // plain Func<LuminanceSource, Binarizer> with no reader argument, registered by
                // name, Binarizer return and the LuminanceSource parameter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(BarcodeReaderGeneric<T>), "<.cctor>b__2", typeof(Binarizer), new global::System.Type[] { typeof(LuminanceSource) });
            }
        }

        /// <summary>
        /// Sets the shim of the default raw luminance source factory of the static constructor.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[], int, int, RGBLuminanceSource.BitmapFormat, LuminanceSource> _cctorb__3ByteArrayInt32Int32RGBLuminanceSourceBitmapFormat
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("<.cctor>b__3", 40)]
            set
            {
                // Same static form as <.cctor>b__2, with the four raw-bytes parameters and a
                // LuminanceSource return; it applies type-wide, not to the wrapped reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(BarcodeReaderGeneric<T>), "<.cctor>b__3", typeof(LuminanceSource), new global::System.Type[] { typeof(byte).MakeArrayType(), typeof(int), typeof(int), typeof(RGBLuminanceSource.BitmapFormat) });
            }
        }

        /// <summary>
        /// Sets the shim of the options changed handler of the constructor.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<object, global::System.EventArgs> _ctorb__0ObjectEventArgs
        {
            // The name <.ctor>b__0 is used as it stands, both on the attribute and in the call.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("<.ctor>b__0", 36)]
            set
            {
                // Per-instance counterpart of the AllInstances property of the same name:
                // Uncurrify adds the reader slot in front of (object, EventArgs).
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, object, global::System.EventArgs>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "<.ctor>b__0", typeof(void), new global::System.Type[] { typeof(object), typeof(global::System.EventArgs) });
            }
        }

        /// <summary>
        /// Sets the shim of add_explicitResultPointFound.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Action<ResultPoint>> explicitResultPointFoundAddActionOfResultPoint
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_explicitResultPointFound", 36)]
            set
            {
                // The explicitResultPointFound accessors are non-public, hence 36 and
                // SetShimNonPublicInstance, although they take the same Action<ResultPoint> as the
                // public ResultPointFound accessors.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Action<ResultPoint>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "add_explicitResultPointFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<ResultPoint>) });
            }
        }

        /// <summary>
        /// Sets the shim of remove_explicitResultPointFound.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Action<ResultPoint>> explicitResultPointFoundRemoveActionOfResultPoint
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_explicitResultPointFound", 36)]
            set
            {
                // The name differs from remove_ResultPointFound, so shimming this leaves the
                // public event's remove accessor untouched on the wrapped reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<BarcodeReaderGeneric<T>, global::System.Action<ResultPoint>>(value), typeof(BarcodeReaderGeneric<T>), base.Instance, "remove_explicitResultPointFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<ResultPoint>) });
            }
        }
    }
}
