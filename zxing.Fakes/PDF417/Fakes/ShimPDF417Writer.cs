/*
 * Lets tests detour PDF417Writer through Microsoft Fakes: its constructor, both public encode
 * overloads, and the non-public static helpers bitMatrixFrombitArray and rotateArray. Per-instance
 * encode delegates are adapted with Uncurrify and tied to base.Instance, while AllInstances
 * registers the same overloads with a null instance so they cover every writer. The two encode
 * overloads share one name and are told apart only by the parameter Type[] handed to ShimRuntime.
 * Bind checks its target and passes it to ShimRuntime typed by the ZXing.Writer interface.
 */
namespace ZXing.PDF417.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using ZXing;
    using ZXing.Common;
    using ZXing.PDF417;
    
    
    /// <summary>Shim type for <see cref="T:ZXing.PDF417.PDF417Writer" /></summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(PDF417Writer))]
    [DebuggerDisplay("Shim de PDF417Writer")]
    [DebuggerNonUserCode()]
    public class ShimPDF417Writer : ShimBase<PDF417Writer>
    {
        /// <summary>Initializes a new shim instance</summary>
        public ShimPDF417Writer()
        {
        }
        
        /// <summary>Initializes a new shim for the given instance</summary>
        public ShimPDF417Writer(PDF417Writer instance) : base(instance)
        {
        }
        
        /// <summary>Sets the current behavior of all shims of this type to the current behavior.</summary>
        public static void BehaveAsCurrent()
        {
            // Goes through the Behavior setter, so CurrentProxy covers every PDF417Writer member
            // that has no delegate of its own.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Resets the behavior of this shimed type to default behavior.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Attaches NotImplemented to the type, so unshimmed PDF417Writer members throw instead
            // of running their real code.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Gets or sets the behavior for this shimed type.</summary>
        public static IShimBehavior Behavior
        {
            // Write-only, so the attached behavior cannot be read back through this property.
            set
            {
                ShimBehaviors.AttachToType(typeof(PDF417Writer), value);
            }
        }
        
        /// <summary>Binds the shim to the specified <paramref name="target" /> instance.</summary>
        public ShimPDF417Writer Bind(ZXing.Writer target)
        {
            // Rejects null before ShimRuntime.Bind is reached, so a missing target fails at once
            // with an ArgumentNullException that names target.
            if ((target == null))
            {
                throw new System.ArgumentNullException("target");
            }
            // The type arguments tie the shimmed type, this shim type and the ZXing.Writer
            // interface together for the binding.
            ShimRuntime.Bind<PDF417Writer, ShimPDF417Writer, ZXing.Writer>(this, target);
            // Returning this lets a test chain further setup on the same shim.
            return this;
        }
        
        /// <summary>Sets the <see cref="T:ZXing.PDF417.PDF417Writer" /> constructor.</summary>
        public static FakesDelegates.Action<PDF417Writer> Constructor
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The null instance and empty Type[] select the parameterless constructor for
                // every PDF417Writer created while the shim is active.
                ShimRuntime.SetShimPublicInstance(value, typeof(PDF417Writer), null, ".ctor", typeof(void), new Type[] {
                });
            }
        }
        
        /// <summary>Sets a static <see cref="T:ZXing.PDF417.PDF417Writer" />.bitMatrixFrombitArray(SByte[][], Int32) method.</summary>
        public static FakesDelegates.Func<SByte[][], Int32, ZXing.Common.BitMatrix> bitMatrixFrombitArraySByteArrayArrayInt32
        {
            [ShimMethodAttribute("bitMatrixFrombitArray", 40)]
            set
            {
                // SetShimNonPublicStatic takes no instance because a static helper has no
                // receiver; the SByte[][] and Int32 parameter types must match the non-public
                // method exactly for it to be found.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(PDF417Writer), "bitMatrixFrombitArray", typeof(ZXing.Common.BitMatrix), new Type[] {
                            typeof(SByte[][]),
                            typeof(Int32)});
            }
        }
        
        /// <summary>Sets the <see cref="T:ZXing.PDF417.PDF417Writer" />.encode(String, ZXing.BarcodeFormat, Int32, Int32) method.</summary>
        public FakesDelegates.Func<String, ZXing.BarcodeFormat, Int32, Int32, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
        {
            [ShimMethodAttribute("encode", 20)]
            set
            {
                // Uncurrify turns the four-argument delegate into one whose first argument is the
                // writer, and base.Instance confines it to the wrapped writer; the four-entry
                // Type[] selects the overload without hints.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417Writer, String, ZXing.BarcodeFormat, Int32, Int32, ZXing.Common.BitMatrix>(value), typeof(PDF417Writer), base.Instance, "encode", typeof(ZXing.Common.BitMatrix), new Type[] {
                            typeof(String),
                            typeof(ZXing.BarcodeFormat),
                            typeof(Int32),
                            typeof(Int32)});
            }
        }
        
        /// <summary>Sets the <see cref="T:ZXing.PDF417.PDF417Writer" />.encode(String, ZXing.BarcodeFormat, Int32, Int32, IDictionary`2) method.</summary>
        public FakesDelegates.Func<String, ZXing.BarcodeFormat, Int32, Int32, IDictionary<ZXing.EncodeHintType, Object>, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
        {
            [ShimMethodAttribute("encode", 20)]
            set
            {
                // The fifth Type[] entry, IDictionary of EncodeHintType to Object, is what
                // distinguishes this overload from the four-argument one registered above under
                // the same name.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417Writer, String, ZXing.BarcodeFormat, Int32, Int32, IDictionary<ZXing.EncodeHintType, Object>, ZXing.Common.BitMatrix>(value), typeof(PDF417Writer), base.Instance, "encode", typeof(ZXing.Common.BitMatrix), new Type[] {
                            typeof(String),
                            typeof(ZXing.BarcodeFormat),
                            typeof(Int32),
                            typeof(Int32),
                            typeof(IDictionary<ZXing.EncodeHintType, Object>)});
            }
        }
        
        /// <summary>Sets a static <see cref="T:ZXing.PDF417.PDF417Writer" />.rotateArray(SByte[][]) method.</summary>
        public static FakesDelegates.Func<SByte[][], SByte[][]> rotateArraySByteArrayArray
        {
            [ShimMethodAttribute("rotateArray", 40)]
            set
            {
                // Keyed by one SByte[][] parameter and an SByte[][] return; as a static helper it
                // is registered without an instance.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(PDF417Writer), "rotateArray", typeof(SByte[][]), new Type[] {
                            typeof(SByte[][])});
            }
        }
        
        /// <summary>Defines shims for all instances of the shimmed type.</summary>
        public static class AllInstances
        {
            /// <summary>Specifies the behavior for <see cref="M:ZXing.PDF417.PDF417Writer.encode(String,ZXing.BarcodeFormat,Int32,Int32)" /> for all instances.</summary>
            public static FakesDelegates.Func<PDF417Writer, String, ZXing.BarcodeFormat, Int32, Int32, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
            {
                [ShimMethodAttribute("encode", 20)]
                set
                {
                    // Takes the writer as its first argument and is registered with a null
                    // instance, so it replaces the four-argument encode on every PDF417Writer.
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417Writer), null, "encode", typeof(ZXing.Common.BitMatrix), new Type[] {
                                typeof(String),
                                typeof(ZXing.BarcodeFormat),
                                typeof(Int32),
                                typeof(Int32)});
                }
            }
            
            /// <summary>Specifies the behavior for <see cref="M:ZXing.PDF417.PDF417Writer.encode(String,ZXing.BarcodeFormat,Int32,Int32,IDictionary`2)" /> for all instances.</summary>
            public static FakesDelegates.Func<PDF417Writer, String, ZXing.BarcodeFormat, Int32, Int32, IDictionary<ZXing.EncodeHintType, Object>, ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
            {
                [ShimMethodAttribute("encode", 20)]
                set
                {
                    // Same as the four-argument form above, except the Type[] also carries the
                    // hint dictionary, so it applies only to the overload that accepts hints.
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417Writer), null, "encode", typeof(ZXing.Common.BitMatrix), new Type[] {
                                typeof(String),
                                typeof(ZXing.BarcodeFormat),
                                typeof(Int32),
                                typeof(Int32),
                                typeof(IDictionary<ZXing.EncodeHintType, Object>)});
                }
            }
        }
	}
}
