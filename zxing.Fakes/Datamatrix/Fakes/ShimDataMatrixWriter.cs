/*
 * Lets a test replace members of DataMatrixWriter with delegates through the Fakes shim runtime.
 * Instance properties register against this shim's Instance, while the statics and AllInstances
 * register with null and reach every writer or the type's non-public statics. Each registration
 * names the method together with its return and parameter types, so the two encode overloads, with
 * four and five parameters, stay separate. Bind forwards the Writer interface members to another
 * object, and Behavior sets the fallback for members without a detour.
 */
namespace ZXing.Datamatrix.Fakes {
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Text;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>
    /// Ties the shim to DataMatrixWriter, and the ShimBase argument types the Instance that the
    /// per-instance setters use.
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Datamatrix.DataMatrixWriter))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de DataMatrixWriter")]
    public class ShimDataMatrixWriter : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Datamatrix.DataMatrixWriter> {
        
        /// <summary>
        /// Relies on ShimBase to supply the Instance that per-instance detours on this shim attach
        /// to.
        /// </summary>
        public ShimDataMatrixWriter() {
        }
        
        /// <summary>
        /// Wraps an existing writer so that instance detours change only that object.
        /// </summary>
        public ShimDataMatrixWriter(global::ZXing.Datamatrix.DataMatrixWriter instance) : 
                base(instance) {
        }
        
        /// <summary>
        /// Members of DataMatrixWriter that have no detour run their real code.
        /// </summary>
        public static void BehaveAsCurrent() {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Members without a detour fail instead of running, which exposes calls the test did not
        /// expect.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Attached to the type, not to an instance, so the behaviour covers every
        /// DataMatrixWriter.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Datamatrix.DataMatrixWriter), value);
            }
        }
        
        /// <summary>
        /// Forwards the Writer interface members of this shim's instance to target and returns this
        /// for chaining. A null target throws before anything is registered.
        /// </summary>
        public ShimDataMatrixWriter Bind(global::ZXing.Writer target) {
            if ((target == null)) {
                throw new global::System.ArgumentNullException("target");
            }
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.Datamatrix.DataMatrixWriter, ShimDataMatrixWriter, global::ZXing.Writer>(this, target);
            return this;
        }
        
        /// <summary>
        /// Replaces the public constructor for every writer and gets the new object as its
        /// argument. The instance is null because none exists yet.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Datamatrix.DataMatrixWriter> Constructor {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DataMatrixWriter), null, ".ctor", typeof(void));
            }
        }
        
        /// <summary>
        /// A non-public static, so it is registered without an instance. A test can use this to
        /// return a chosen BitMatrix in place of the one built from the ByteMatrix.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.ByteMatrix, global::ZXing.Common.BitMatrix> convertByteMatrixToBitMatrixByteMatrix {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("convertByteMatrixToBitMatrix", 40)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Datamatrix.DataMatrixWriter), "convertByteMatrixToBitMatrix", typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.QrCode.Internal.ByteMatrix));
            }
        }
        
        /// <summary>
        /// Also non-public static and keyed by both parameter types, DefaultPlacement and
        /// SymbolInfo, so the delegate must accept them in that order.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Encoder.DefaultPlacement, global::ZXing.Datamatrix.Encoder.SymbolInfo, global::ZXing.Common.BitMatrix> encodeLowLevelDefaultPlacementSymbolInfo {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encodeLowLevel", 40)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Datamatrix.DataMatrixWriter), "encodeLowLevel", typeof(global::ZXing.Common.BitMatrix), typeof(global::ZXing.Datamatrix.Encoder.DefaultPlacement), typeof(global::ZXing.Datamatrix.Encoder.SymbolInfo));
            }
        }
        
        /// <summary>
        /// The four-argument encode, with contents, format, width and height. Uncurrify adds the
        /// writer as a leading argument, and Instance limits the detour to this shim's writer.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32 {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DataMatrixWriter, string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.Datamatrix.DataMatrixWriter), Instance, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// The encode overload with hints. It shares the name "encode" with the four-argument form,
        /// and the trailing IDictionary type is what the runtime uses to pick it.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DataMatrixWriter, string, global::ZXing.BarcodeFormat, int, int, System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.Datamatrix.DataMatrixWriter), Instance, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
            }
        }
        
        /// <summary>
        /// Delegates here take the writer explicitly and are registered with a null instance, so
        /// they apply to every DataMatrixWriter.
        /// </summary>
        public static class AllInstances {
            
            /// <summary>
            /// For example, (w, s, f, x, y) =&gt; new BitMatrix(x, y) would make every writer
            /// return a blank matrix of the requested size from the four-argument encode.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.DataMatrixWriter, string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32 {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DataMatrixWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int));
                }
            }
            
            /// <summary>
            /// The hinted overload for all writers. Its delegate type is the same as the one above
            /// plus the dictionary argument.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.DataMatrixWriter, string, global::ZXing.BarcodeFormat, int, int, System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("encode", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DataMatrixWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), typeof(string), typeof(global::ZXing.BarcodeFormat), typeof(int), typeof(int), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, object>));
                }
            }
        }
    }
}
