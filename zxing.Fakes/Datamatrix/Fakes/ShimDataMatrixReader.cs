/*
 * Lets a test replace the behaviour of DataMatrixReader with its own delegates through the Fakes
 * shim runtime. Each setter wraps the delegate in the form the runtime expects and registers it
 * under the target method's name together with its return and parameter types, so the two decode
 * overloads are kept apart. Instance properties pass the shim's Instance, so their detours affect
 * only that reader. The static properties and the nested AllInstances class pass null, so their
 * detours cover every reader or the type's static members. Behavior decides what members without a
 * detour do, for the whole type at once.
 */
namespace ZXing.Datamatrix.Fakes {
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>
    /// ShimClassAttribute names DataMatrixReader as the shimmed type, and the ShimBase generic
    /// argument types the Instance that the per-instance setters below pass to the runtime.
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Datamatrix.DataMatrixReader))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de DataMatrixReader")]
    public class ShimDataMatrixReader : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Datamatrix.DataMatrixReader> {
        
        /// <summary>
        /// Leaves the base class to supply the Instance, so per-instance detours set on this shim
        /// attach to whatever object ShimBase provides.
        /// </summary>
        public ShimDataMatrixReader() {
        }
        
        /// <summary>
        /// Wraps an existing reader, so detours set through the instance properties below change
        /// only that object and leave other readers alone.
        /// </summary>
        public ShimDataMatrixReader(global::ZXing.Datamatrix.DataMatrixReader instance) : 
                base(instance) {
        }
        
        /// <summary>
        /// CurrentProxy makes members of DataMatrixReader that have no detour run their real code.
        /// </summary>
        public static void BehaveAsCurrent() {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// NotImplemented makes members without a detour fail instead of running their real code,
        /// so a test notices any call it did not set up.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// The setter only, and it applies to the type as a whole: AttachToType gets the type and
        /// no instance, so every DataMatrixReader is affected.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Datamatrix.DataMatrixReader), value);
            }
        }
        
        /// <summary>
        /// Forwards the members of the Reader interface on this shim's instance to target, and
        /// returns this so calls can be chained. A null target throws ArgumentNullException before
        /// the runtime is touched, so no half-made binding is left behind.
        /// </summary>
        public ShimDataMatrixReader Bind(global::ZXing.Reader target) {
            if ((target == null)) {
                throw new global::System.ArgumentNullException("target");
            }
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.Datamatrix.DataMatrixReader, ShimDataMatrixReader, global::ZXing.Reader>(this, target);
            return this;
        }
        
        /// <summary>
        /// Runs the delegate in place of the public constructor and hands it the reader being
        /// built. Null is passed as the instance because no object exists yet, so every
        /// construction is affected.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Datamatrix.DataMatrixReader> Constructor {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DataMatrixReader), null, ".ctor", typeof(void));
            }
        }
        
        /// <summary>
        /// The type initializer is registered as non-public static, which is how the runtime finds
        /// a .cctor.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".cctor", 40)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Datamatrix.DataMatrixReader), ".cctor", typeof(void));
            }
        }
        
        /// <summary>
        /// Uncurrify turns the delegate, which has no receiver parameter, into one that takes the
        /// reader first, as the runtime calls instance methods. For example, b =&gt; null makes
        /// only this shim's reader return null from decode(bitmap).
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DataMatrixReader, global::ZXing.BinaryBitmap, global::ZXing.Result>(value), typeof(global::ZXing.Datamatrix.DataMatrixReader), Instance, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap));
            }
        }
        
        /// <summary>
        /// This overload is also named "decode", and only the extra IDictionary type in the
        /// parameter list tells it apart from the one-argument form.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DataMatrixReader, global::ZXing.BinaryBitmap, System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(value), typeof(global::ZXing.Datamatrix.DataMatrixReader), Instance, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
            }
        }
        
        /// <summary>
        /// extractPureBits is non-public and static, so no instance is passed and the delegate
        /// replaces it for every caller inside DataMatrixReader.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Common.BitMatrix, global::ZXing.Common.BitMatrix> extractPureBitsBitMatrix {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("extractPureBits", 40)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Datamatrix.DataMatrixReader), "extractPureBits", typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.Common.BitMatrix));
            }
        }
        
        /// <summary>
        /// moduleSize has an out int last parameter, so the delegate is an OutFunc, and
        /// typeof(int).MakeByRefType() makes the registered signature match that by-reference slot.
        /// The delegate returns the bool result and must assign the out value itself.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<int[], global::ZXing.Common.BitMatrix, int, bool> moduleSizeInt32ArrayBitMatrixInt32Out {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("moduleSize", 40)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Datamatrix.DataMatrixReader), "moduleSize", typeof(bool), typeof(int[]), typeof(global::ZXing.Common.BitMatrix), typeof(int).MakeByRefType());
            }
        }
        
        /// <summary>
        /// Detours the parameterless void reset for this shim's reader only.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DataMatrixReader>(value), typeof(global::ZXing.Datamatrix.DataMatrixReader), Instance, "reset", typeof(void));
            }
        }
        
        /// <summary>
        /// These delegates take the reader as their first argument and are registered with a null
        /// instance. They therefore apply to every DataMatrixReader, and no Uncurrify is needed.
        /// </summary>
        public static class AllInstances {
            
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.DataMatrixReader, global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DataMatrixReader), null, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap));
                }
            }
            
            /// <summary>
            /// If both an AllInstances detour and a per-instance detour are set for this overload,
            /// the runtime decides which one runs for the bound reader.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.DataMatrixReader, global::ZXing.BinaryBitmap, System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DataMatrixReader), null, "decode", typeof(global::ZXing.Result), typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>));
                }
            }
            
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Datamatrix.DataMatrixReader> reset {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DataMatrixReader), null, "reset", typeof(void));
                }
            }
        }
    }
}
