/*
 * Lets tests running under Microsoft Fakes replace the behaviour of four ZXing one-dimensional
 * barcode classes with delegates: a Code 39 reader and writer, a Code 93 reader and an EAN-13
 * reader. Each settable member hands its delegate to ShimRuntime along with the target type,
 * member name, return type and parameter types, and those four together pick exactly one method or
 * constructor. Static members and members of the nested AllInstances classes register with no
 * instance, so the detour covers every object of the type, while per-instance members pass the
 * wrapped Instance and affect only that object. The Behavior setter and the BehaveAs helpers
 * decide what happens to members left without a delegate. Detours only take effect inside an
 * active ShimsContext, which a test must create before setting any of them.
 */
namespace ZXing.OneD.Fakes
{
    /// <summary>Shim para ZXing.OneD.Code39Reader</summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.Code39Reader))]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.Diagnostics.DebuggerDisplay(@"Shim de Code39Reader")]
    public class ShimCode39Reader : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.OneD.Code39Reader>
    {
        /// <summary>
        /// Initializes a new instance
        /// </summary>
        public ShimCode39Reader() {}
        /// <summary>
        /// Initializes a new instance
        /// </summary>
        public ShimCode39Reader(ZXing.OneD.Code39Reader instance) : base(instance) {}
        
        /// <summary>Sets the Code39Reader.Constructor() method to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.Code39Reader> Constructor
        {
            // Shim for Code39Reader. Setting this replaces the parameterless constructor for every
            // reader created while the context is active, and the delegate receives the object
            // under construction. Three detours in this class share the name ".ctor", and only
            // their parameter type arrays tell them apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // A null instance makes this a type-wide registration, the empty type array
                // selects the overload with no parameters, and typeof(void) matches a
                // constructor's lack of a return value.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.Code39Reader), null, ".ctor", typeof(void), new System.Type[] {});
            }
        }
        
        /// <summary>Sets the Code39Reader.Code39Reader(Boolean) method to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.Code39Reader,System.Boolean> ConstructorBoolean
        {
            // Replaces the constructor that takes one Boolean, and the delegate receives the new
            // object followed by that Boolean. The single-element type array is what keeps this
            // registration apart from the parameterless and two-Boolean constructor detours.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // Only the parameter list differs from the parameterless constructor registration,
                // and passing typeof(System.Boolean) there is what selects the one-argument
                // overload.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.Code39Reader), null, ".ctor", typeof(void), new System.Type[] {typeof(System.Boolean)});
            }
        }
        
        /// <summary>Sets the Code39Reader.Result decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary(ZXing.DecodeHintType, Object)) method to a new delegate that returns ZXing.Result.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32,global::ZXing.Common.BitArray,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>,global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
        {
            // Per-instance detour for the public decodeRow method. The delegate takes only the row
            // number, the BitArray and the hint dictionary, because it is tied to the single
            // reader this shim wraps and so needs no receiver parameter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // Uncurrify adapts the receiver-less delegate to the receiver-first shape the
                // runtime stores, and Instance restricts it to the wrapped reader. For example, if
                // a test makes this return null for one reader, a second Code39Reader in the same
                // context is not affected by this registration.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.Code39Reader,System.Int32,global::ZXing.Common.BitArray,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>,global::ZXing.Result>(value), typeof(global::ZXing.OneD.Code39Reader), Instance, "decodeRow", typeof(global::ZXing.Result), new System.Type[] {typeof(System.Int32),typeof(global::ZXing.Common.BitArray),typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>)});
            }
        }
        /// <summary>Arranges for methods called on all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the Code39Reader.Result decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary(ZXing.DecodeHintType, Object)) method to a new delegate that returns ZXing.Result.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.Code39Reader,System.Int32,global::ZXing.Common.BitArray,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>,global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
            {
                // Type-wide version of the decodeRow detour. Because it serves every reader, its
                // delegate takes the Code39Reader as its first argument, ahead of the row number,
                // BitArray and hints.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
                set
                {
                    // The null instance makes this apply to every reader. The three parameter
                    // types, including the closed IDictionary<DecodeHintType, Object>, have to
                    // match decodeRow's declaration exactly for the detour to attach to that
                    // method.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.Code39Reader), null, "decodeRow", typeof(global::ZXing.Result), new System.Type[] {typeof(System.Int32),typeof(global::ZXing.Common.BitArray),typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>)});
                }
            }
        }
        
        /// <summary>Sets the Code39Reader.decodeExtended(String) method to a new delegate that returns String.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String,System.String> decodeExtendedString
        {
            // decodeExtended is a non-public static method that maps one string to another.
            // Because it is static there is no receiver, so the delegate is a plain Func<String,
            // String> and replaces every call made through the type.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeExtended", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // Non-public static registrations take no instance argument at all, unlike the
                // instance setters, and they identify the method by name, return type and the
                // single String parameter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code39Reader), "decodeExtended", typeof(System.String), new System.Type[] {typeof(System.String)});
            }
        }
        
        /// <summary>Sets the Code39Reader.Code39Reader(Boolean, Boolean) method to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.Code39Reader,System.Boolean,System.Boolean> ConstructorBooleanBoolean
        {
            // Replaces the two-Boolean constructor for every new reader, and the delegate receives
            // the object and both Booleans in declaration order.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // The order of the two Boolean entries follows the constructor's parameter order.
                // Since both entries have the same type, the array length is what separates this
                // overload from the one-Boolean constructor.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.Code39Reader), null, ".ctor", typeof(void), new System.Type[] {typeof(System.Boolean),typeof(System.Boolean)});
            }
        }
        
        /// <summary>Sets the Code39Reader static constructor to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // Replaces the type initializer of Code39Reader. The delegate runs instead of the
            // static initialization, so any static state that initializer would set up is left to
            // the delegate.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // The ".cctor" name, the empty parameter list and the void return identify the
                // type initializer, and it is registered as non-public static because that is how
                // a type initializer is exposed.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code39Reader), ".cctor", typeof(void), new System.Type[] {});
            }
        }
        
        /// <summary>Sets the Code39Reader.findAsteriskPattern(ZXing.Common.BitArray, Int32[]) method to a new delegate that returns Int32[].</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray,System.Int32[],System.Int32[]> findAsteriskPatternBitArrayInt32Array
        {
            // findAsteriskPattern is static on Code39Reader and takes a BitArray and an Int32
            // array, returning an Int32 array, so the delegate needs no reader argument.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("findAsteriskPattern", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // The parameter types are listed in declaration order, with the BitArray first and
                // the Int32 array second, so that the detour attaches to this exact overload.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code39Reader), "findAsteriskPattern", typeof(System.Int32[]), new System.Type[] {typeof(global::ZXing.Common.BitArray),typeof(System.Int32[])});
            }
        }
        /// <summary>Sets the Code39Reader.Boolean patternToChar(Int32, Char) method to a new delegate that returns Boolean.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<System.Int32,System.Char,System.Boolean> patternToCharInt32CharOut
        {
            // patternToChar returns a Boolean and writes a Char through an out parameter, so its
            // delegate type is OutFunc, which can assign that out value rather than return it.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("patternToChar", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // MakeByRefType turns Char into the by-reference Char that an out parameter
                // carries in its reflected signature. A plain typeof(System.Char) would describe a
                // different signature and would not select this method.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code39Reader), "patternToChar", typeof(System.Boolean), new System.Type[] {typeof(System.Int32),typeof(System.Char).MakeByRefType()});
            }
        }
        
        /// <summary>Bind the shim to another instance.</summary>
        public ShimCode39Reader Bind(ZXing.Reader target)
        {
            // The argument is checked before the runtime is touched, so a null target fails
            // immediately and leaves no partial binding behind.
            if (target == null)
            {
                // The exception names the parameter, so a test failure points directly at the Bind
                // argument.
                throw new System.ArgumentNullException("target");
            }
            // The three type arguments name the shimmed type, this shim class and the ZXing.Reader
            // interface. Together they ask the runtime to tie that interface's members on the
            // shimmed reader to target.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.Code39Reader, ShimCode39Reader, ZXing.Reader>(this, target);
            // Returning the shim itself lets a test chain calls, for example new
            // ShimCode39Reader(reader).Bind(other), and then go on to set further detours on the
            // same object.
            return this;
        }
        
        /// <summary>Sets the Code39Reader.toNarrowWidePattern(Int32[]) method to a new delegate that returns Int32.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32[],System.Int32> toNarrowWidePatternInt32Array
        {
            // toNarrowWidePattern is static and maps an Int32 array to a single Int32. The
            // delegate replaces every call regardless of which reader triggered it.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("toNarrowWidePattern", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // The array element type matters for matching: the parameter is registered as an
                // Int32 array, not as a single Int32.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code39Reader), "toNarrowWidePattern", typeof(System.Int32), new System.Type[] {typeof(System.Int32[])});
            }
        }
        /// <summary>Sets the shim behaviour for the current isolation context.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // This property is write-only, so a test can attach a behaviour but cannot read back
            // the one currently in force.
            set
            {
                // AttachToType applies the behaviour to the whole Code39Reader type, not to the
                // instance this shim wraps, so it reaches every reader in the current context.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.Code39Reader), value);
            }
        }
        /// <summary>Sets the shim behaviour to fall back to the current definition.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy makes members without a delegate run their real implementation, so only
            // the members a test has explicitly set are altered.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        /// <summary>Sets the shim behaviour to throw a NotImplementedException.</summary>
        public static void BehaveAsNotImplemented()
        {
            // With this behaviour, any Code39Reader member a test did not give a delegate throws,
            // which makes unexpected calls visible during a test.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
    }
}
namespace ZXing.OneD.Fakes
{
    /// <summary>Shim para ZXing.OneD.Code39Writer</summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.Code39Writer))]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.Diagnostics.DebuggerDisplay(@"Shim de Code39Writer")]
    public class ShimCode39Writer : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.OneD.Code39Writer>
    {
        /// <summary>
        /// Initializes a new instance
        /// </summary>
        public ShimCode39Writer() {}
        /// <summary>
        /// Initializes a new instance
        /// </summary>
        public ShimCode39Writer(ZXing.OneD.Code39Writer instance) : base(instance) {}
        
        /// <summary>Sets the Code39Writer.Constructor() method to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.Code39Writer> Constructor
        {
            // Shim for Code39Writer. This replaces the parameterless constructor for every writer
            // created in the context, and the delegate receives the writer under construction.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // The registration uses a null instance, an empty parameter list and a void
                // return, which is the same pattern as the reader constructor detours.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.Code39Writer), null, ".ctor", typeof(void), new System.Type[] {});
            }
        }
        
        /// <summary>Sets the Code39Writer.Boolean[] encode(String) method to a new delegate that returns Boolean[].</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String,System.Boolean[]> encodeString
        {
            // Per-instance detour for encode(String), which returns a Boolean array. The delegate
            // omits the writer because it applies only to the wrapped one.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // Two public methods are named "encode", and the single String entry in the type
                // array is what selects this overload over the five-parameter one.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.Code39Writer,System.String,System.Boolean[]>(value), typeof(global::ZXing.OneD.Code39Writer), Instance, "encode", typeof(System.Boolean[]), new System.Type[] {typeof(System.String)});
            }
        }
        
        /// <summary>Sets the Code39Writer.ZXing.Common.BitMatrix encode(String, ZXing.BarcodeFormat, Int32, Int32, System.Collections.Generic.IDictionary(ZXing.EncodeHintType, Object)) method to a new delegate that returns ZXing.Common.BitMatrix.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.String,global::ZXing.BarcodeFormat,System.Int32,System.Int32,System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType,System.Object>,global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
        {
            // Per-instance detour for the five-parameter encode overload, which returns a
            // BitMatrix. The delegate receives the contents string, the format, the two Int32
            // values and the hint dictionary in that order.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // Uncurrify again supplies the receiver slot, and Instance limits the detour to
                // the wrapped writer. The five listed types have to match the overload exactly,
                // including the closed IDictionary<EncodeHintType, Object>.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.Code39Writer,System.String,global::ZXing.BarcodeFormat,System.Int32,System.Int32,System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType,System.Object>,global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.OneD.Code39Writer), Instance, "encode", typeof(global::ZXing.Common.BitMatrix), new System.Type[] {typeof(System.String),typeof(global::ZXing.BarcodeFormat),typeof(System.Int32),typeof(System.Int32),typeof(System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType,System.Object>)});
            }
        }
        /// <summary>Arranges for methods called on all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the Code39Writer.Boolean[] encode(String) method to a new delegate that returns Boolean[].</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.Code39Writer,System.String,System.Boolean[]> encodeString
            {
                // Type-wide form of encode(String). Its delegate takes the Code39Writer first so
                // that it can tell apart the different writers it serves.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
                set
                {
                    // A null instance means every writer's encode(String) call is redirected while
                    // the context lasts.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.Code39Writer), null, "encode", typeof(System.Boolean[]), new System.Type[] {typeof(System.String)});
                }
            }
            /// <summary>Sets the Code39Writer.ZXing.Common.BitMatrix encode(String, ZXing.BarcodeFormat, Int32, Int32, System.Collections.Generic.IDictionary(ZXing.EncodeHintType, Object)) method to a new delegate that returns ZXing.Common.BitMatrix.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.Code39Writer,System.String,global::ZXing.BarcodeFormat,System.Int32,System.Int32,System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType,System.Object>,global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
            {
                // Type-wide form of the five-parameter encode overload, with the writer placed
                // ahead of the five original arguments.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
                set
                {
                    // The same five-type list as the per-instance registration is used here, so
                    // both forms target the same overload, one for a single object and one for all
                    // of them.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.Code39Writer), null, "encode", typeof(global::ZXing.Common.BitMatrix), new System.Type[] {typeof(System.String),typeof(global::ZXing.BarcodeFormat),typeof(System.Int32),typeof(System.Int32),typeof(System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType,System.Object>)});
                }
            }
        }
        
        /// <summary>Bind the shim to another instance.</summary>
        public ShimCode39Writer Bind(ZXing.Writer target)
        {
            // A null target is rejected before any runtime call, so no binding is attempted.
            if (target == null)
            {
                // The exception reports the parameter name "target".
                throw new System.ArgumentNullException("target");
            }
            // Binds the ZXing.Writer interface members of the shimmed writer to target. The
            // interface type argument here is Writer, not Reader, which matches the class being
            // shimmed.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.Code39Writer, ShimCode39Writer, ZXing.Writer>(this, target);
            // Returning this lets a test keep configuring the same shim in one expression.
            return this;
        }
        
        /// <summary>Sets the Code39Writer.toIntArray(Int32, Int32[]) method to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32,System.Int32[]> toIntArrayInt32Int32Array
        {
            // toIntArray is a non-public static method that takes an Int32 and an Int32 array and
            // returns nothing. A replacement can therefore only affect callers through the array
            // it receives, which is a reference the caller also holds.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("toIntArray", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // typeof(void) together with the two parameter types, listed in declaration order,
                // identifies the method.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code39Writer), "toIntArray", typeof(void), new System.Type[] {typeof(System.Int32),typeof(System.Int32[])});
            }
        }
        /// <summary>Sets the shim behaviour for the current isolation context.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // A write-only setter that attaches a fallback behaviour to the Code39Writer type.
            set
            {
                // The behaviour is attached to the type as a whole, so it covers every writer in
                // the current context, not just the wrapped one.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.Code39Writer), value);
            }
        }
        /// <summary>Sets the shim behaviour to fall back to the current definition.</summary>
        public static void BehaveAsCurrent()
        {
            // Members that have no delegate keep running their own code.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        /// <summary>Sets the shim behaviour to throw a NotImplementedException.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Members that have no delegate throw NotImplementedException when called.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
    }
}
namespace ZXing.OneD.Fakes
{
    /// <summary>Shim para ZXing.OneD.Code93Reader</summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.Code93Reader))]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.Diagnostics.DebuggerDisplay(@"Shim de Code93Reader")]
    public class ShimCode93Reader : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.OneD.Code93Reader>
    {
        /// <summary>
        /// Initializes a new instance
        /// </summary>
        public ShimCode93Reader() {}
        /// <summary>
        /// Initializes a new instance
        /// </summary>
        public ShimCode93Reader(ZXing.OneD.Code93Reader instance) : base(instance) {}
        
        /// <summary>Sets the Code93Reader.Constructor() method to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.Code93Reader> Constructor
        {
            // Shim for Code93Reader. This replaces the parameterless constructor for every reader
            // created in the context, and the delegate receives the new object.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // This is the only constructor detour in this class, and it is still matched by
                // its empty parameter list.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.Code93Reader), null, ".ctor", typeof(void), new System.Type[] {});
            }
        }
        
        /// <summary>Sets the Code93Reader.Result decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary(ZXing.DecodeHintType, Object)) method to a new delegate that returns ZXing.Result.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32,global::ZXing.Common.BitArray,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>,global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
        {
            // Per-instance detour for decodeRow on a single Code93Reader. Its parameters are the
            // same as the Code39Reader version, but it is registered against the Code93Reader
            // type.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // Instance ties the detour to the wrapped reader, and Uncurrify adds the receiver
                // slot the runtime expects, so other Code93Reader objects keep their own
                // decodeRow.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.Code93Reader,System.Int32,global::ZXing.Common.BitArray,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>,global::ZXing.Result>(value), typeof(global::ZXing.OneD.Code93Reader), Instance, "decodeRow", typeof(global::ZXing.Result), new System.Type[] {typeof(System.Int32),typeof(global::ZXing.Common.BitArray),typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>)});
            }
        }
        /// <summary>Arranges for methods called on all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the Code93Reader.Result decodeRow(Int32, ZXing.Common.BitArray, System.Collections.Generic.IDictionary(ZXing.DecodeHintType, Object)) method to a new delegate that returns ZXing.Result.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.Code93Reader,System.Int32,global::ZXing.Common.BitArray,System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>,global::ZXing.Result> decodeRowInt32BitArrayIDictionaryOfDecodeHintTypeObject
            {
                // Type-wide decodeRow detour, with the reader passed as the delegate's first
                // argument.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeRow", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
                set
                {
                    // A null instance spreads this detour to every Code93Reader.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.Code93Reader), null, "decodeRow", typeof(global::ZXing.Result), new System.Type[] {typeof(System.Int32),typeof(global::ZXing.Common.BitArray),typeof(System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType,System.Object>)});
                }
            }
            /// <summary>Sets the Code93Reader.Int32[] findAsteriskPattern(ZXing.Common.BitArray) method to a new delegate that returns Int32[].</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.Code93Reader,global::ZXing.Common.BitArray,System.Int32[]> findAsteriskPatternBitArray
            {
                // Unlike in Code39Reader, findAsteriskPattern here is a non-public instance method
                // taking only a BitArray. That is why it has both a type-wide form and a
                // per-instance form.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("findAsteriskPattern", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
                set
                {
                    // SetShimNonPublicInstance is used because the target is non-public, and the
                    // null instance makes the detour type-wide.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.Code93Reader), null, "findAsteriskPattern", typeof(System.Int32[]), new System.Type[] {typeof(global::ZXing.Common.BitArray)});
                }
            }
        }
        
        /// <summary>Sets the Code93Reader.Int32[] findAsteriskPattern(ZXing.Common.BitArray) method to a new delegate that returns Int32[].</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray,System.Int32[]> findAsteriskPatternBitArray
        {
            // Per-instance findAsteriskPattern detour. The delegate maps a BitArray to an Int32
            // array for the wrapped reader only.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("findAsteriskPattern", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // Here a non-public instance method is paired with Uncurrify and Instance, so only
                // the wrapped reader's calls are redirected.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.Code93Reader,global::ZXing.Common.BitArray,System.Int32[]>(value), typeof(global::ZXing.OneD.Code93Reader), Instance, "findAsteriskPattern", typeof(System.Int32[]), new System.Type[] {typeof(global::ZXing.Common.BitArray)});
            }
        }
        
        /// <summary>Sets the Code93Reader static constructor to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // Replaces the type initializer of Code93Reader, so the delegate runs instead of the
            // type's static setup.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // Registered under ".cctor" with no parameters and a void return.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code93Reader), ".cctor", typeof(void), new System.Type[] {});
            }
        }
        
        /// <summary>Sets the Code93Reader.checkChecksums(System.Text.StringBuilder) method to a new delegate that returns Boolean.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Text.StringBuilder,System.Boolean> checkChecksumsStringBuilder
        {
            // checkChecksums takes a StringBuilder and returns a Boolean. A replacement decides
            // that outcome for every call on the type.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("checkChecksums", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // The StringBuilder is a reference type, so a replacement receives the same
                // builder the caller holds, and any changes it makes are visible to the caller.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code93Reader), "checkChecksums", typeof(System.Boolean), new System.Type[] {typeof(System.Text.StringBuilder)});
            }
        }
        
        /// <summary>Sets the Code93Reader.checkOneChecksum(System.Text.StringBuilder, Int32, Int32) method to a new delegate that returns Boolean.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Text.StringBuilder,System.Int32,System.Int32,System.Boolean> checkOneChecksumStringBuilderInt32Int32
        {
            // checkOneChecksum takes a StringBuilder and two Int32 values and returns a Boolean.
            // The delegate receives them in that order.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("checkOneChecksum", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // The two Int32 entries follow the StringBuilder in the type array, matching the
                // declared parameter order.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code93Reader), "checkOneChecksum", typeof(System.Boolean), new System.Type[] {typeof(System.Text.StringBuilder),typeof(System.Int32),typeof(System.Int32)});
            }
        }
        
        /// <summary>Sets the Code93Reader.decodeExtended(System.Text.StringBuilder) method to a new delegate that returns String.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Text.StringBuilder,System.String> decodeExtendedStringBuilder
        {
            // This decodeExtended takes a StringBuilder, whereas the Code39Reader method of the
            // same name takes a String. Each is registered against its own type, so the two do not
            // collide.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeExtended", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // The StringBuilder parameter type and the String return type together select the
                // method.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code93Reader), "decodeExtended", typeof(System.String), new System.Type[] {typeof(System.Text.StringBuilder)});
            }
        }
        /// <summary>Sets the Code93Reader.Boolean patternToChar(Int32, Char) method to a new delegate that returns Boolean.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<System.Int32,System.Char,System.Boolean> patternToCharInt32CharOut
        {
            // patternToChar writes a Char through an out parameter, so an OutFunc delegate is
            // needed to assign it.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("patternToChar", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // MakeByRefType gives the by-reference Char that matches the out parameter in the
                // method's signature.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code93Reader), "patternToChar", typeof(System.Boolean), new System.Type[] {typeof(System.Int32),typeof(System.Char).MakeByRefType()});
            }
        }
        
        /// <summary>Bind the shim to another instance.</summary>
        public ShimCode93Reader Bind(ZXing.Reader target)
        {
            // Null is rejected before the runtime is asked to bind anything.
            if (target == null)
            {
                // Names the offending parameter "target".
                throw new System.ArgumentNullException("target");
            }
            // Binds the ZXing.Reader interface members of the shimmed Code93Reader to target.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.Code93Reader, ShimCode93Reader, ZXing.Reader>(this, target);
            // Returns the shim so that further setup can be chained.
            return this;
        }
        
        /// <summary>Sets the Code93Reader.toPattern(Int32[]) method to a new delegate that returns Int32.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32[],System.Int32> toPatternInt32Array
        {
            // toPattern is static and maps an Int32 array to an Int32. The delegate replaces every
            // call through the type.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("toPattern", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // The single Int32 array parameter and the Int32 return identify the method.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.Code93Reader), "toPattern", typeof(System.Int32), new System.Type[] {typeof(System.Int32[])});
            }
        }
        /// <summary>Sets the shim behaviour for the current isolation context.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only: it attaches a fallback behaviour to Code93Reader and offers no way to
            // read it back.
            set
            {
                // The behaviour covers the whole type, and therefore every Code93Reader in the
                // context.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.Code93Reader), value);
            }
        }
        /// <summary>Sets the shim behaviour to fall back to the current definition.</summary>
        public static void BehaveAsCurrent()
        {
            // Members that have no delegate fall back to their real code.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        /// <summary>Sets the shim behaviour to throw a NotImplementedException.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Members that have no delegate throw NotImplementedException.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
    }
}
namespace ZXing.OneD.Fakes
{
    /// <summary>Shim para ZXing.OneD.EAN13Reader</summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.EAN13Reader))]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.Diagnostics.DebuggerDisplay(@"Shim de EAN13Reader")]
    public class ShimEAN13Reader : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.OneD.EAN13Reader>
    {
        /// <summary>
        /// Initializes a new instance
        /// </summary>
        public ShimEAN13Reader() {}
        /// <summary>
        /// Initializes a new instance
        /// </summary>
        public ShimEAN13Reader(ZXing.OneD.EAN13Reader instance) : base(instance) {}
        
        /// <summary>Sets the EAN13Reader.Constructor() method to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.EAN13Reader> Constructor
        {
            // Shim for EAN13Reader. This replaces the parameterless constructor for every new
            // reader, and the delegate receives the object being constructed.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Public | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // Type-wide constructor registration, selected by its empty parameter list.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.EAN13Reader), null, ".ctor", typeof(void), new System.Type[] {});
            }
        }
        
        /// <summary>Sets the EAN13Reader static constructor to a new delegate that returns no value.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // Replaces the EAN13Reader type initializer, so the delegate stands in for its static
            // setup.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // Registered as a non-public static ".cctor" that takes no parameters and returns
                // void.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.EAN13Reader), ".cctor", typeof(void), new System.Type[] {});
            }
        }
        
        /// <summary>Sets the EAN13Reader.Boolean determineFirstDigit(System.Text.StringBuilder, Int32) method to a new delegate that returns Boolean.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Text.StringBuilder,System.Int32,System.Boolean> determineFirstDigitStringBuilderInt32
        {
            // determineFirstDigit is static and takes a StringBuilder and an Int32, returning a
            // Boolean. The delegate decides that result for every call.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("determineFirstDigit", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Static))]
            set
            {
                // A replacement receives the caller's own StringBuilder, so anything it appends or
                // changes is seen by the caller.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.EAN13Reader), "determineFirstDigit", typeof(System.Boolean), new System.Type[] {typeof(System.Text.StringBuilder),typeof(System.Int32)});
            }
        }
        /// <summary>Arranges for methods called on all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets the EAN13Reader.Int32 decodeMiddle(ZXing.Common.BitArray, Int32[], System.Text.StringBuilder) method to a new delegate that returns Int32.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.EAN13Reader,global::ZXing.Common.BitArray,System.Int32[],System.Text.StringBuilder,System.Int32> decodeMiddleBitArrayInt32ArrayStringBuilder
            {
                // Type-wide detour for decodeMiddle, a non-public instance method that takes a
                // BitArray, an Int32 array and a StringBuilder and returns an Int32. The reader is
                // the delegate's first argument.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMiddle", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
                set
                {
                    // The three parameter types must appear in this order for the detour to match
                    // decodeMiddle.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.EAN13Reader), null, "decodeMiddle", typeof(System.Int32), new System.Type[] {typeof(global::ZXing.Common.BitArray),typeof(System.Int32[]),typeof(System.Text.StringBuilder)});
                }
            }

            /// <summary>Sets the EAN13Reader.ZXing.BarcodeFormat get_BarcodeFormat() method to a new delegate that returns ZXing.BarcodeFormat.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.EAN13Reader,global::ZXing.BarcodeFormat> BarcodeFormatGet
            {
                // Type-wide detour for the BarcodeFormat property getter. A property is reached
                // through its accessor method, so it is registered under the name
                // "get_BarcodeFormat" and flagged as non-public instance.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_BarcodeFormat", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
                set
                {
                    // The empty parameter list matches a getter, which takes no arguments beyond
                    // its receiver.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.EAN13Reader), null, "get_BarcodeFormat", typeof(global::ZXing.BarcodeFormat), new System.Type[] {});
                }
            }
        }
        /// <summary>Sets the ZXing.BarcodeFormat get_BarcodeFormat() method to a new delegate that returns ZXing.BarcodeFormat.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BarcodeFormat> BarcodeFormatGet
        {
            // Per-instance detour for the same getter. For example, a test can make one reader
            // report a different BarcodeFormat while every other EAN13Reader reports its own.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_BarcodeFormat", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // Uncurrify with only the reader and BarcodeFormat type arguments adapts a
                // parameterless Func to the receiver-first form, and Instance limits it to the
                // wrapped reader.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.EAN13Reader,global::ZXing.BarcodeFormat>(value), typeof(global::ZXing.OneD.EAN13Reader), Instance, "get_BarcodeFormat", typeof(global::ZXing.BarcodeFormat), new System.Type[] {});
            }
        }
        /// <summary>Sets the Int32 decodeMiddle(ZXing.Common.BitArray, Int32[], System.Text.StringBuilder) method to a new delegate that returns Int32.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitArray,System.Int32[],System.Text.StringBuilder,System.Int32> decodeMiddleBitArrayInt32ArrayStringBuilder
        {
            // Per-instance decodeMiddle detour. Its delegate leaves out the reader and keeps the
            // BitArray, the Int32 array and the StringBuilder.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decodeMiddle", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.NonPublic | global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags.Instance))]
            set
            {
                // Instance restricts this detour to the wrapped reader, so the type-wide
                // decodeMiddle registration above is the one to use when every reader should be
                // affected.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.EAN13Reader,global::ZXing.Common.BitArray,System.Int32[],System.Text.StringBuilder,System.Int32>(value), typeof(global::ZXing.OneD.EAN13Reader), Instance, "decodeMiddle", typeof(System.Int32), new System.Type[] {typeof(global::ZXing.Common.BitArray),typeof(System.Int32[]),typeof(System.Text.StringBuilder)});
            }
        }
        /// <summary>Sets the shim behaviour for the current isolation context.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only setter that attaches a fallback behaviour to the EAN13Reader type.
            set
            {
                // Applies to every EAN13Reader in the current context, not only the one this shim
                // wraps.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.EAN13Reader), value);
            }
        }
        /// <summary>Sets the shim behaviour to fall back to the current definition.</summary>
        public static void BehaveAsCurrent()
        {
            // Members without a delegate run their existing implementation.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        /// <summary>Sets the shim behaviour to throw a NotImplementedException.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Members without a delegate throw NotImplementedException.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Bind the shim to another instance.</summary>
        public ShimEAN13Reader Bind(ZXing.Reader target)
        {
            // A null target fails here, before any binding is attempted.
            if (target == null)
            {
                // The exception carries the parameter name "target".
                throw new System.ArgumentNullException("target");
            }
            // Binds the ZXing.Reader interface members of the shimmed EAN13Reader to target.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.EAN13Reader, ShimEAN13Reader, ZXing.Reader>(this, target);
            // Returning the shim allows calls to be chained, for example new
            // ShimEAN13Reader(reader).Bind(other).
            return this;
        }
    }
}
