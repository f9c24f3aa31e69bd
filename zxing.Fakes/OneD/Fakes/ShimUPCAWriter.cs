/*
 * Lets tests inside a Microsoft Fakes ShimsContext swap members of UPCAWriter for delegates. A
 * ShimUPCAWriter wraps one writer instance, and its instance properties register detours for that
 * object alone. The static Constructor and preencode properties, together with the nested
 * AllInstances class, apply to every UPCAWriter. Both encode overloads share one name and are told
 * apart by the parameter type arrays passed to ShimRuntime.
 */
#pragma warning disable 1591

namespace ZXing.OneD.Fakes
{
    using System;
    using System.Diagnostics;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    
    
    /// <summary>Shim Class for ZXing.OneD.UPCAWriter</summary>
    [ShimClassAttribute(typeof(global::ZXing.OneD.UPCAWriter))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de UPCAWriter")]
    public class ShimUPCAWriter : ShimBase<global::ZXing.OneD.UPCAWriter>
    {
        
        /// <summary>Initialize a new instance of the shim type.</summary>
        public ShimUPCAWriter()
        {
        }
        
        /// <summary>Initializes a new instance of the <see cref="ZXing.OneD.Fakes.ShimUPCAWriter" /> shim class.</summary>
        public ShimUPCAWriter(global::ZXing.OneD.UPCAWriter instance) : 
                base(instance)
        {
        }
        
        /// <summary>Sets the shim behavior to NotImplemented</summary>
        public static void BehaveAsNotImplemented()
        {
            // Members of UPCAWriter with no delegate then throw when called, which makes an
            // unexpected encode call fail the test.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Sets the shim behavior to Current</summary>
        public static void BehaveAsCurrent()
        {
            // Members without a delegate run the real UPCAWriter code, so a test can replace only
            // preencode and still let encode build the matrix.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        ///Sets a shims behavior.
        ///</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Applies to the UPCAWriter type, not to the instance this shim wraps.
                ShimBehaviors.AttachToType(typeof(UPCAWriter),value);
            }
        }
        
        /// <summary>
        ///Binds a shim.
        ///</summary>
        public ShimUPCAWriter Bind(global::ZXing.Writer target)
        {
            // Null is refused with ArgumentNullException before any binding takes place.
            if (target == null)
            {
                throw new global::System.ArgumentNullException("target");
            }
            // Sends the wrapped writer's ZXing.Writer interface members to target, replacing them
            // in one step.
            ShimRuntime.Bind<global::ZXing.OneD.UPCAWriter, ShimUPCAWriter, global::ZXing.Writer>(this, target);
            // Returns the shim so the call can be chained.
            return this;
        }
        
        /// <summary>Sets the instance constructor to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.UPCAWriter> Constructor
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                // Empty Type array picks the parameterless constructor; with a null instance every
                // UPCAWriter built while this is set runs the delegate instead of the real
                // constructor body.
                ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCAWriter), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Sets the instance method encode(System.String, [ZXing.BarcodeFormat], System.Int32, System.Int32) to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::ZXing.BarcodeFormat, System.Int32, System.Int32, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
        {
            [ShimMethodAttribute("encode", 20)]
            set
            {
                // Uncurrify adds the UPCAWriter as a leading parameter, and base.Instance keeps
                // the detour to this one writer; the four types String, BarcodeFormat, Int32 and
                // Int32 select the overload without hints.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCAWriter, global::System.String, global::ZXing.BarcodeFormat, System.Int32, System.Int32, global::ZXing.Common.BitMatrix>(), typeof(global::ZXing.OneD.UPCAWriter), base.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), new Type[] {
                            typeof(global::System.String),
                            typeof(global::ZXing.BarcodeFormat),
                            typeof(System.Int32),
                            typeof(System.Int32)});
            }
        }
        
        /// <summary>Sets the instance method encode(System.String, [ZXing.BarcodeFormat], System.Int32, System.Int32, [System.Collections.Generic.IDictionary<ZXing.EncodeHintType, System.Object>]) to a user-provided implementation</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::ZXing.BarcodeFormat, System.Int32, System.Int32, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, System.Object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
        {
            [ShimMethodAttribute("encode", 20)]
            set
            {
                // The fifth type, the EncodeHintType dictionary, is what distinguishes this encode
                // overload from the four-parameter one, so detouring one leaves the other's
                // registration as it was.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.UPCAWriter, global::System.String, global::ZXing.BarcodeFormat, System.Int32, System.Int32, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, System.Object>, global::ZXing.Common.BitMatrix>(), typeof(global::ZXing.OneD.UPCAWriter), base.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), new Type[] {
                            typeof(global::System.String),
                            typeof(global::ZXing.BarcodeFormat),
                            typeof(System.Int32),
                            typeof(System.Int32),
                            typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, System.Object>)});
            }
        }
        
        /// <summary>Sets the static static method preencode(System.String) to a user-provided implementation</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::System.String> preencodeString
        {
            [ShimMethodAttribute("preencode", 40)]
            set
            {
                // preencode is a non-public static taking and returning a String, so the delegate
                // registers directly with no instance and changes the result for every caller.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.UPCAWriter), "preencode", typeof(global::System.String), new Type[] {
                            typeof(global::System.String)});
            }
        }
        /// <summary>Shim type for ZXing.OneD.UPCAWriter</summary>
        [DebuggerNonUserCode()]
        [DebuggerDisplay("Shim de UPCAWriter")]
        public static class AllInstances
        {
            
            /// <summary>Sets the instance method encode(System.String, [ZXing.BarcodeFormat], System.Int32, System.Int32) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCAWriter, global::System.String, global::ZXing.BarcodeFormat, System.Int32, System.Int32, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
            {
                [ShimMethodAttribute("encode", 20)]
                set
                {
                    // Here the delegate takes the writer first and is registered with a null
                    // instance, so the four-parameter encode is replaced on every UPCAWriter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCAWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), new Type[] {
                                typeof(global::System.String),
                                typeof(global::ZXing.BarcodeFormat),
                                typeof(System.Int32),
                                typeof(System.Int32)});
                }
            }
            
            /// <summary>Sets the instance method encode(System.String, [ZXing.BarcodeFormat], System.Int32, System.Int32, [System.Collections.Generic.IDictionary<ZXing.EncodeHintType, System.Object>]) to a user-provided implementation</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCAWriter, global::System.String, global::ZXing.BarcodeFormat, System.Int32, System.Int32, global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, System.Object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
            {
                [ShimMethodAttribute("encode", 20)]
                set
                {
                    // Five-parameter encode for all writers; the trailing hint dictionary type
                    // keeps it apart from the overload above.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCAWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), new Type[] {
                                typeof(global::System.String),
                                typeof(global::ZXing.BarcodeFormat),
                                typeof(System.Int32),
                                typeof(System.Int32),
                                typeof(global::System.Collections.Generic.IDictionary<global::ZXing.EncodeHintType, System.Object>)});
                }
            }
        }
    }
}
