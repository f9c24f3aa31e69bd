/*
 * Registers replacement delegates for members of BarcodeReaderGeneric<T> that apply to every
 * instance of that closed generic type, not to one object. Each write-only property hands its
 * delegate to ShimRuntime with the target type, a null instance, the member's name, its return
 * type and its parameter types. The name and types are what pick one member out of overloads such
 * as the three Decode methods. Every delegate takes the reader it was invoked on as its first
 * argument, followed by the member's own arguments, so one delegate can answer differently for
 * each reader. Public members go through SetShimPublicInstance and non-public ones through
 * SetShimNonPublicInstance.
 */
using System;
using System.Collections.Generic;
using Microsoft.QualityTools.Testing.Fakes;

namespace ZXing.Fakes
{
    public partial class ShimBarcodeReaderGeneric<T>
    {
        /// <summary>
        /// Shim for all instances of type <see cref="BarcodeReaderGeneric&lt;T&gt;" />.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the shim of get_AutoRotate for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, bool> AutoRotateGet
            {
                // The number on ShimMethodAttribute travels with the call below it: every 20 in
                // this class sits beside SetShimPublicInstance and every 36 beside
                // SetShimNonPublicInstance, so keep the two paired when editing.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_AutoRotate", 20)]
                set
                {
                    // The null instance argument is what widens this shim to every reader rather
                    // than one, and the empty Type array selects the getter with no parameters.
                    // Example: AutoRotateGet = r => false registers against
                    // typeof(BarcodeReaderGeneric<Foo>), the closed type, and makes each such
                    // reader report false.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_AutoRotate", typeof(bool), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of set_AutoRotate for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, bool> AutoRotateSetBoolean
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_AutoRotate", 20)]
                set
                {
                    // The setter is found by name, a void return and the single parameter type
                    // bool. Once shimmed, the delegate gets (reader, value) in place of the real
                    // setter, so the reader's stored value changes only if the delegate changes
                    // it.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "set_AutoRotate", typeof(void), new global::System.Type[] { typeof(bool) });
                }
            }

            /// <summary>
            /// Sets the shim of get_CharacterSet for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, string> CharacterSetGet
            {
                // Every property in this class is write-only: the registration happens in the
                // setter, and there is no getter to read a shim back or to test whether one is
                // set.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CharacterSet", 20)]
                set
                {
                    // The declared return type string is passed next to the name, so a getter is
                    // matched on its full signature rather than on the name alone.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_CharacterSet", typeof(string), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of set_CharacterSet for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, string> CharacterSetSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_CharacterSet", 20)]
                set
                {
                    // Same pattern as the bool setter above, with string as the only parameter
                    // type; the delegate receives whatever string the caller passes, null
                    // included.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "set_CharacterSet", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }

            /// <summary>
            /// Sets the shim of get_CreateBinarizer for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, global::System.Func<LuminanceSource, Binarizer>> CreateBinarizerGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CreateBinarizer", 36)]
                set
                {
                    // get_CreateBinarizer is not public, which is why this goes through
                    // SetShimNonPublicInstance with 36 above. Its value is itself a
                    // Func<LuminanceSource, Binarizer>, so the shim returns a factory: r => src =>
                    // someBinarizer hands back that same factory for every reader.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_CreateBinarizer", typeof(global::System.Func<LuminanceSource, Binarizer>), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of get_CreateLuminanceSource for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, global::System.Func<T, LuminanceSource>> CreateLuminanceSourceGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CreateLuminanceSource", 36)]
                set
                {
                    // Here the returned factory maps T to LuminanceSource; for
                    // ShimBarcodeReaderGeneric<Foo> the delegate has the shape r => (Foo image) =>
                    // someSource.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_CreateLuminanceSource", typeof(global::System.Func<T, LuminanceSource>), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of Decode for raw bytes for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, byte[], int, int, RGBLuminanceSource.BitmapFormat, Result> DecodeByteArrayInt32Int32RGBLuminanceSourceBitmapFormat
            {
                // The attribute name Decode is shared by three properties in this class; only the
                // Type array in each call below tells them apart.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Decode", 20)]
                set
                {
                    // typeof(byte).MakeArrayType() is typeof(byte[]). The four entries byte[],
                    // int, int and BitmapFormat separate this Decode from the two one-parameter
                    // Decode overloads further down, since all three share the name Decode and the
                    // return type Result.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "Decode", typeof(Result), new global::System.Type[] { typeof(byte).MakeArrayType(), typeof(int), typeof(int), typeof(RGBLuminanceSource.BitmapFormat) });
                }
            }

            /// <summary>
            /// Sets the shim of Decode for a luminance source for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, LuminanceSource, Result> DecodeLuminanceSource
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Decode", 20)]
                set
                {
                    // The only difference from the Decode(T) shim below is the parameter type:
                    // LuminanceSource here, the closed T there.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "Decode", typeof(Result), new global::System.Type[] { typeof(LuminanceSource) });
                }
            }

            /// <summary>
            /// Sets the shim of DecodeMultiple for raw bytes for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, byte[], int, int, RGBLuminanceSource.BitmapFormat, Result[]> DecodeMultipleByteArrayInt32Int32RGBLuminanceSourceBitmapFormat
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("DecodeMultiple", 20)]
                set
                {
                    // typeof(Result).MakeArrayType() is typeof(Result[]). The parameter list
                    // matches the raw-bytes Decode above; the name DecodeMultiple and the array
                    // return type keep the two apart.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "DecodeMultiple", typeof(Result).MakeArrayType(), new global::System.Type[] { typeof(byte).MakeArrayType(), typeof(int), typeof(int), typeof(RGBLuminanceSource.BitmapFormat) });
                }
            }

            /// <summary>
            /// Sets the shim of DecodeMultiple for a luminance source for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, LuminanceSource, Result[]> DecodeMultipleLuminanceSource
            {
                // Three properties here register DecodeMultiple. They differ only in their
                // parameter lists: byte[] with sizes and format, LuminanceSource, or T.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("DecodeMultiple", 20)]
                set
                {
                    // Replaces the DecodeMultiple overload that takes a LuminanceSource; the
                    // delegate's Result[] is what callers of that overload receive on each reader
                    // of this closed type.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "DecodeMultiple", typeof(Result).MakeArrayType(), new global::System.Type[] { typeof(LuminanceSource) });
                }
            }

            /// <summary>
            /// Sets the shim of DecodeMultiple for an image for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, T, Result[]> DecodeMultipleT0
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("DecodeMultiple", 20)]
                set
                {
                    // typeof(T) is resolved when the shim type is closed, so for
                    // ShimBarcodeReaderGeneric<Foo> this registers DecodeMultiple(Foo).
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "DecodeMultiple", typeof(Result).MakeArrayType(), new global::System.Type[] { typeof(T) });
                }
            }

            /// <summary>
            /// Sets the shim of Decode for an image for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, T, Result> DecodeT0
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("Decode", 20)]
                set
                {
                    // The delegate receives (reader, image), and its Result is returned in place
                    // of the real decode. Example: DecodeT0 = (r, img) => null makes every
                    // Decode(img) call on a BarcodeReaderGeneric<Foo> return null.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "Decode", typeof(Result), new global::System.Type[] { typeof(T) });
                }
            }

            /// <summary>
            /// Sets the shim of OnResultFound for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, Result> OnResultFoundResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnResultFound", 36)]
                set
                {
                    // OnResultFound is non-public and returns void, so the shim is an Action
                    // taking the reader and the Result; the real method body does not run while
                    // this shim is set.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "OnResultFound", typeof(void), new global::System.Type[] { typeof(Result) });
                }
            }

            /// <summary>
            /// Sets the shim of OnResultPointFound for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, ResultPoint> OnResultPointFoundResultPoint
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnResultPointFound", 36)]
                set
                {
                    // Same shape as OnResultFound but keyed on one ResultPoint parameter, so the
                    // two notification methods are shimmed independently.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "OnResultPointFound", typeof(void), new global::System.Type[] { typeof(ResultPoint) });
                }
            }

            /// <summary>
            /// Sets the shim of OnResultsFound for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, global::System.Collections.Generic.IEnumerable<Result>> OnResultsFoundIEnumerableOfResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("OnResultsFound", 36)]
                set
                {
                    // The Type array names the declared parameter type IEnumerable<Result>, not
                    // the concrete collection a caller passes, so this matches however the results
                    // are stored.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "OnResultsFound", typeof(void), new global::System.Type[] { typeof(global::System.Collections.Generic.IEnumerable<Result>) });
                }
            }

            /// <summary>
            /// Sets the shim of get_Options for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, global::ZXing.Common.DecodingOptions> OptionsGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Options", 20)]
                set
                {
                    // DecodingOptions is written with its full namespace; it is passed as the
                    // getter's return type for the lookup of get_Options.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_Options", typeof(global::ZXing.Common.DecodingOptions), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of set_Options for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, global::ZXing.Common.DecodingOptions> OptionsSetDecodingOptions
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Options", 20)]
                set
                {
                    // The setter takes the reader and the new DecodingOptions. With this shim set
                    // the real set_Options is skipped, so the reader keeps its previous options
                    // object unless the delegate stores one.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "set_Options", typeof(void), new global::System.Type[] { typeof(global::ZXing.Common.DecodingOptions) });
                }
            }

            /// <summary>
            /// Sets the shim of get_PossibleFormats for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, global::System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PossibleFormats", 20)]
                set
                {
                    // The return type is the interface IList<BarcodeFormat> as declared, whichever
                    // list class the real getter would produce.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_PossibleFormats", typeof(global::System.Collections.Generic.IList<BarcodeFormat>), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of set_PossibleFormats for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, global::System.Collections.Generic.IList<BarcodeFormat>> PossibleFormatsSetIListOfBarcodeFormat
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_PossibleFormats", 20)]
                set
                {
                    // Pairs with PossibleFormatsGet: shimming only one of the two accessors leaves
                    // the other running real code, so a shimmed setter and a real getter can
                    // disagree.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "set_PossibleFormats", typeof(void), new global::System.Type[] { typeof(global::System.Collections.Generic.IList<BarcodeFormat>) });
                }
            }

            /// <summary>
            /// Sets the shim of get_PureBarcode for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, bool> PureBarcodeGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PureBarcode", 20)]
                set
                {
                    // Keyed like AutoRotateGet with bool and no parameters; only the name differs,
                    // so a delegate written for one flag fits any of the bool getters here.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_PureBarcode", typeof(bool), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of set_PureBarcode for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, bool> PureBarcodeSetBoolean
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_PureBarcode", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "set_PureBarcode", typeof(void), new global::System.Type[] { typeof(bool) });
                }
            }

            /// <summary>
            /// Sets the shim of get_Reader for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, Reader> ReaderGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Reader", 36)]
                set
                {
                    // get_Reader is non-public and returns a Reader; a delegate such as r =>
                    // someReader supplies that object wherever the property is read on any reader.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_Reader", typeof(Reader), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of add_ResultFound for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, global::System.Action<Result>> ResultFoundAddActionOfResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_ResultFound", 20)]
                set
                {
                    // add_ResultFound and remove_ResultFound are separate methods with separate
                    // shims; setting only this one sends subscriptions to the delegate while
                    // unsubscriptions still run the real remove accessor.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "add_ResultFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<Result>) });
                }
            }

            /// <summary>
            /// Sets the shim of remove_ResultFound for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, global::System.Action<Result>> ResultFoundRemoveActionOfResult
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_ResultFound", 20)]
                set
                {
                    // The Type array holds Action<Result>, the event's handler type, so the
                    // delegate receives the reader and the handler being removed.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "remove_ResultFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<Result>) });
                }
            }

            /// <summary>
            /// Sets the shim of add_ResultPointFound for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, global::System.Action<ResultPoint>> ResultPointFoundAddActionOfResultPoint
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_ResultPointFound", 20)]
                set
                {
                    // Same add/remove split as ResultFound, with handlers of type
                    // Action<ResultPoint>.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "add_ResultPointFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<ResultPoint>) });
                }
            }

            /// <summary>
            /// Sets the shim of remove_ResultPointFound for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, global::System.Action<ResultPoint>> ResultPointFoundRemoveActionOfResultPoint
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_ResultPointFound", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "remove_ResultPointFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<ResultPoint>) });
                }
            }

            /// <summary>
            /// Sets the shim of get_TryHarder for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, bool> TryHarderGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_TryHarder", 20)]
                set
                {
                    // TryHarder, TryInverted, PureBarcode and AutoRotate share the same bool
                    // getter and setter pattern; each pair is keyed only by its own get_ or set_
                    // name.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_TryHarder", typeof(bool), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of set_TryHarder for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, bool> TryHarderSetBoolean
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_TryHarder", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "set_TryHarder", typeof(void), new global::System.Type[] { typeof(bool) });
                }
            }

            /// <summary>
            /// Sets the shim of get_TryInverted for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<BarcodeReaderGeneric<T>, bool> TryInvertedGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_TryInverted", 20)]
                set
                {
                    // An empty Type array is the form for every parameterless getter in this
                    // class, so get_TryInverted is matched by its name and bool return alone.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "get_TryInverted", typeof(bool), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim of set_TryInverted for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, bool> TryInvertedSetBoolean
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_TryInverted", 20)]
                set
                {
                    // A shim set here affects only this setter; reads go through TryInvertedGet,
                    // which must be shimmed separately.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "set_TryInverted", typeof(void), new global::System.Type[] { typeof(bool) });
                }
            }

            /// <summary>
            /// Sets the shim of the options changed handler of the constructor for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, object, global::System.EventArgs> _ctorb__0ObjectEventArgs
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("<.ctor>b__0", 36)]
                set
                {
                    // The member is named <.ctor>b__0 as it stands; it is non-public and is
                    // matched by that name with parameters (object, EventArgs) and a void return.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "<.ctor>b__0", typeof(void), new global::System.Type[] { typeof(object), typeof(global::System.EventArgs) });
                }
            }

            /// <summary>
            /// Sets the shim of add_explicitResultPointFound for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, global::System.Action<ResultPoint>> explicitResultPointFoundAddActionOfResultPoint
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("add_explicitResultPointFound", 36)]
                set
                {
                    // The explicitResultPointFound accessors are non-public, hence 36 and
                    // SetShimNonPublicInstance, unlike the public ResultPointFound accessors that
                    // take the same Action<ResultPoint>.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "add_explicitResultPointFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<ResultPoint>) });
                }
            }

            /// <summary>
            /// Sets the shim of remove_explicitResultPointFound for all instances.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<BarcodeReaderGeneric<T>, global::System.Action<ResultPoint>> explicitResultPointFoundRemoveActionOfResultPoint
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("remove_explicitResultPointFound", 36)]
                set
                {
                    // Shimming this remove accessor does not touch the public
                    // remove_ResultPointFound; the names differ, so the two events stay
                    // independent.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(BarcodeReaderGeneric<T>), null, "remove_explicitResultPointFound", typeof(void), new global::System.Type[] { typeof(global::System.Action<ResultPoint>) });
                }
            }
        }
    }
}
