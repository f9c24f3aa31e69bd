#pragma warning disable 1591

namespace ZXing.QrCode.Fakes {
    
    
    /// <summary>Shim type for ZXing.QrCode.QRCodeReader</summary>
    [System.Diagnostics.DebuggerNonUserCode()]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(ZXing.QrCode.QRCodeReader))]
    [System.Diagnostics.DebuggerDisplay("Shim de QRCodeReader")]
    public class ShimQRCodeReader : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.QrCode.QRCodeReader> {
        #region Constructors
        
        /// <summary>Initializes a new instance of this type.</summary>
        public ShimQRCodeReader() {
        }
        
        /// <summary>Initializes a new instance of this type, and binds an existing instance to access and mutate the static state.</summary>
        /// <param name="instance">An existing instance to access and mutate the static state. All instances of the type share the same static state, so the instance specified can be null.</param>
        public ShimQRCodeReader(ZXing.QrCode.QRCodeReader instance) : 
                base(instance) {
        }
        #endregion
        
        #region Methods
        
        /// <summary>Sets the current behavior as ShimBehaviors.Current.</summary>
        public static void BehaveAsCurrent() {
            // Assigns the library's proxy behavior, which forwards to whatever behavior is current
            // when a member is called rather than fixing one now.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the current behavior as ShimBehaviors.NotImplemented.</summary>
        public static void BehaveAsNotImplemented() {
            // Goes through the Behavior setter, so the not-implemented behavior is attached to the
            // QRCodeReader type as a whole and not to one instance.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the insertion behavior for ZXing.QrCode.QRCodeReader.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            set {
                // The property is write-only. The behavior is attached to the QRCodeReader type
                // rather than to this shim's instance, so it covers every instance, and there is
                // no getter to read it back.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ZXing.QrCode.QRCodeReader), value);
            }
        }
        
        /// <summary>Binds the current shim instance to the target instance.</summary>
        public ShimQRCodeReader Bind(ZXing.Reader target) {
            // A null target is rejected with ArgumentNullException before anything is registered
            // with ShimRuntime.
            if ((target == null)) {
                throw new System.ArgumentNullException("target");
            }
            // Binds through ZXing.Reader, the interface type given as the third type argument, so
            // the shim is tied to target in its role as a Reader.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<ZXing.QrCode.QRCodeReader, ShimQRCodeReader, ZXing.Reader>(this, target);
            // Returning this lets the call be chained onto the shim's constructor.
            return this;
        }
        #endregion
        
        #region Static fields
        #endregion
        
        #region Static constructors
        #endregion
        
        #region Static properties
        
        /// <summary>Sets the stub of QRCodeReader.QRCodeReader()</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.QRCodeReader> Constructor {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                // The instance argument is null, so the detour covers the parameterless
                // constructor of every QRCodeReader, and the delegate receives the object being
                // built. The empty Type array selects the constructor with no parameters.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.QrCode.QRCodeReader), null, ".ctor", typeof(void), new System.Type[0]);
            }
        }

        /// <summary>Sets the stub of QRCodeReader.QRCodeReader()</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set {
                // Targets the type initializer, a non-public static member, so
                // SetShimNonPublicStatic is used and no instance is passed.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.QrCode.QRCodeReader), ".cctor", typeof(void), new System.Type[0]);
            }
        }
        #endregion
        
        #region Instance properties
        
        /// <summary>Sets the stub of QRCodeReader.decode(BinaryBitmap image)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.BinaryBitmap, ZXing.Result> decodeBinaryBitmap {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
            set {
                // Uncurrify turns the delegate, which takes only the image, into one that also
                // takes the QRCodeReader. Instance limits the detour to the object this shim was
                // created for. The one-entry Type array picks the decode overload that takes just
                // a BinaryBitmap, because the hints overload below shares the name decode and
                // differs only by this array.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.QrCode.QRCodeReader, ZXing.BinaryBitmap, ZXing.Result>(value), typeof(ZXing.QrCode.QRCodeReader), Instance, "decode", typeof(ZXing.Result), new System.Type[] {
                            typeof(ZXing.BinaryBitmap)});
            }
        }
        
        /// <summary>Sets the stub of QRCodeReader.decode(BinaryBitmap image, IDictionary`2 hints)</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.BinaryBitmap, System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
            set {
                // Works like the one-argument decode setter, but the two-entry Type array selects
                // the overload that also takes the hints dictionary.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.QrCode.QRCodeReader, ZXing.BinaryBitmap, System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, ZXing.Result>(value), typeof(ZXing.QrCode.QRCodeReader), Instance, "decode", typeof(ZXing.Result), new System.Type[] {
                            typeof(ZXing.BinaryBitmap),
                            typeof(System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>)});
            }
        }
        
        /// <summary>Sets the stub of QRCodeReader.extractPureBits(BitMatrix image)</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Common.BitMatrix, ZXing.Common.BitMatrix> extractPureBitsBitMatrix {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("extractPureBits", 40)]
            set {
                // Declared static although it sits among the instance properties, because
                // extractPureBits is a non-public static method. The detour therefore applies to
                // all callers and no instance is passed.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.QrCode.QRCodeReader), "extractPureBits", typeof(ZXing.Common.BitMatrix), new System.Type[] {
                            typeof(ZXing.Common.BitMatrix)});
            }
        }
        
        /// <summary>Sets the stub of QRCodeReader.getDecoder()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.Decoder> getDecoder {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getDecoder", 36)]
            set {
                // getDecoder is non-public, so the non-public instance entry point is used, still
                // bound to this shim's Instance.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.QrCode.QRCodeReader, ZXing.QrCode.Internal.Decoder>(value), typeof(ZXing.QrCode.QRCodeReader), Instance, "getDecoder", typeof(ZXing.QrCode.Internal.Decoder), new System.Type[0]);
            }
        }
        
        /// <summary>Sets the stub of QRCodeReader.moduleSize(Int32[] leftTopBlack, BitMatrix image, Single&amp; moduleSize)</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<int[], ZXing.Common.BitMatrix, float, bool> moduleSizeInt32ArrayBitMatrixSingleOut {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("moduleSize", 40)]
            set {
                // MakeByRefType matches the third parameter, a float passed by reference, so the
                // signature lookup finds moduleSize. The OutFunc delegate lets the detour set that
                // value as well as return the bool. The setter is static, so no instance is
                // involved.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.QrCode.QRCodeReader), "moduleSize", typeof(bool), new System.Type[] {
                            typeof(int[]),
                            typeof(ZXing.Common.BitMatrix),
                            typeof(float).MakeByRefType()});
            }
        }
        
        /// <summary>Sets the stub of QRCodeReader.reset()</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", 20)]
            set {
                // Binds reset for this shim's instance only; the empty Type array matches the
                // parameterless method.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.QrCode.QRCodeReader>(value), typeof(ZXing.QrCode.QRCodeReader), Instance, "reset", typeof(void), new System.Type[0]);
            }
        }
        #endregion
        
        #region Nested types
        
        /// <summary>Fakes runtimes for all instaces</summary>
        public static class AllInstances {
            
            /// <summary>Sets the stub of QRCodeReader.decode(BinaryBitmap image)</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.QRCodeReader, ZXing.BinaryBitmap, ZXing.Result> decodeBinaryBitmap {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
                set {
                    // With a null instance the detour applies to decode on every QRCodeReader. The
                    // delegate takes the receiving reader as its first argument, so no Uncurrify
                    // is needed.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.QrCode.QRCodeReader), null, "decode", typeof(ZXing.Result), new System.Type[] {
                                typeof(ZXing.BinaryBitmap)});
                }
            }
            
            /// <summary>Sets the stub of QRCodeReader.decode(BinaryBitmap image, IDictionary`2 hints)</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.QRCodeReader, ZXing.BinaryBitmap, System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>, ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
                set {
                    // Detours decode for every instance as above, selecting the two-parameter
                    // overload with hints by its Type array.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.QrCode.QRCodeReader), null, "decode", typeof(ZXing.Result), new System.Type[] {
                                typeof(ZXing.BinaryBitmap),
                                typeof(System.Collections.Generic.IDictionary<ZXing.DecodeHintType, object>)});
                }
            }
            
            /// <summary>Sets the stub of QRCodeReader.getDecoder()</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.QRCodeReader, ZXing.QrCode.Internal.Decoder> getDecoder {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getDecoder", 36)]
                set {
                    // Detours the non-public getDecoder for every instance; the delegate gets the
                    // reader it was called on.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.QrCode.QRCodeReader), null, "getDecoder", typeof(ZXing.QrCode.Internal.Decoder), new System.Type[0]);
                }
            }
            
            /// <summary>Sets the stub of QRCodeReader.reset()</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.QRCodeReader> reset {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", 20)]
                set {
                    // Detours reset on every QRCodeReader; the Action receives the reader being
                    // reset.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.QrCode.QRCodeReader), null, "reset", typeof(void), new System.Type[0]);
                }
            }
        }
        #endregion
    }
}
