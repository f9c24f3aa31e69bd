/*
 * Lets tests replace the PDF417ResultMetadata constructor and its FileId, IsLastSegment,
 * OptionalData and SegmentIndex accessors through Microsoft Fakes shims. The properties on the
 * shim itself register a delegate against the wrapped object held in base.Instance, so that detour
 * applies to that one object. The nested AllInstances class registers the same accessors with a
 * null instance, so those detours apply to every object of the type. Each setter ends in a
 * ShimRuntime call keyed by the target type, the accessor name, its return type and its parameter
 * types. Shims take effect only while a ShimsContext is open.
 */
namespace ZXing.PDF417.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Diagnostics;
    using ZXing;
    using ZXing.PDF417;
    
    
    /// <summary>Shim type for <see cref="T:ZXing.PDF417.PDF417ResultMetadata" /></summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(PDF417ResultMetadata))]
    [DebuggerDisplay("Shim de PDF417ResultMetadata")]
    [DebuggerNonUserCode()]
    public class ShimPDF417ResultMetadata : ShimBase<PDF417ResultMetadata>
    {
        /// <summary>Initializes a new shim instance</summary>
        public ShimPDF417ResultMetadata()
        {
        }
        
        /// <summary>Initializes a new shim for the given instance</summary>
        public ShimPDF417ResultMetadata(PDF417ResultMetadata instance) : base(instance)
        {
        }
        
        /// <summary>Sets the current behavior of all shims of this type to the current behavior.</summary>
        public static void BehaveAsCurrent()
        {
            // Goes through the Behavior setter, so CurrentProxy is attached to the whole
            // PDF417ResultMetadata type and covers members that have no shim delegate of their
            // own.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Resets the behavior of this shimed type to default behavior.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Attaches the NotImplemented behavior to the type, undoing BehaveAsCurrent; members
            // without a delegate then throw when called instead of running their real code.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Gets or sets the behavior for this shimed type.</summary>
        public static IShimBehavior Behavior
        {
            // Write-only: there is no getter, so a test cannot read back which behavior is
            // attached and has to track that itself.
            set
            {
                // The behavior is attached by type, not by instance, so it affects every
                // PDF417ResultMetadata and not only the object this shim wraps.
                ShimBehaviors.AttachToType(typeof(PDF417ResultMetadata), value);
            }
        }
        
        /// <summary>Sets the <see cref="T:ZXing.PDF417.PDF417ResultMetadata" /> constructor.</summary>
        public static FakesDelegates.Action<PDF417ResultMetadata> Constructor
        {
            [ShimMethodAttribute(".ctor", 20)]
            set
            {
                // A null instance with an empty Type[] selects the parameterless constructor for
                // all objects; the delegate receives the object being constructed, so it can set
                // up state before a test uses it.
                ShimRuntime.SetShimPublicInstance(value, typeof(PDF417ResultMetadata), null, ".ctor", typeof(void), new Type[] {
                });
            }
        }
        
        /// <summary>Sets a <see cref="T:ZXing.PDF417.PDF417ResultMetadata" />.<see cref="P:ZXing.PDF417.PDF417ResultMetadata.FileId" /> getter.</summary>
        public FakesDelegates.Func<String> FileIdGet
        {
            [ShimMethodAttribute("get_FileId", 20)]
            set
            {
                // Uncurrify adds the PDF417ResultMetadata receiver as a leading parameter to the
                // parameterless Func<String>, giving the shape ShimRuntime expects for an instance
                // getter; passing base.Instance confines the detour to the wrapped object.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417ResultMetadata, String>(value), typeof(PDF417ResultMetadata), base.Instance, "get_FileId", typeof(String), new Type[] {
                });
            }
        }
        
        /// <summary>Sets a <see cref="T:ZXing.PDF417.PDF417ResultMetadata" />.<see cref="P:ZXing.PDF417.PDF417ResultMetadata.FileId" /> setter.</summary>
        public FakesDelegates.Action<String> FileIdSetString
        {
            [ShimMethodAttribute("set_FileId", 20)]
            set
            {
                // Registered under set_FileId with one String parameter and a void return; name,
                // return type and parameter types must all match the real accessor, or the runtime
                // cannot find the method to detour.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417ResultMetadata, String>(value), typeof(PDF417ResultMetadata), base.Instance, "set_FileId", typeof(void), new Type[] {
                            typeof(String)});
            }
        }
        
        /// <summary>Sets a <see cref="T:ZXing.PDF417.PDF417ResultMetadata" />.<see cref="P:ZXing.PDF417.PDF417ResultMetadata.IsLastSegment" /> getter.</summary>
        public FakesDelegates.Func<Boolean> IsLastSegmentGet
        {
            [ShimMethodAttribute("get_IsLastSegment", 20)]
            set
            {
                // Same pattern as FileIdGet, with Boolean as both the Uncurrify result type and
                // the registered return type; the two have to agree for the delegate to fit the
                // detoured getter.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417ResultMetadata, Boolean>(value), typeof(PDF417ResultMetadata), base.Instance, "get_IsLastSegment", typeof(Boolean), new Type[] {
                });
            }
        }
        
        /// <summary>Sets a <see cref="T:ZXing.PDF417.PDF417ResultMetadata" />.<see cref="P:ZXing.PDF417.PDF417ResultMetadata.IsLastSegment" /> setter.</summary>
        public FakesDelegates.Action<Boolean> IsLastSegmentSetBoolean
        {
            [ShimMethodAttribute("set_IsLastSegment", 20)]
            set
            {
                // The single Boolean entry in the Type[] together with the void return identifies
                // the setter, distinguishing it from get_IsLastSegment, which takes no parameters.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417ResultMetadata, Boolean>(value), typeof(PDF417ResultMetadata), base.Instance, "set_IsLastSegment", typeof(void), new Type[] {
                            typeof(Boolean)});
            }
        }
        
        /// <summary>Sets a <see cref="T:ZXing.PDF417.PDF417ResultMetadata" />.<see cref="P:ZXing.PDF417.PDF417ResultMetadata.OptionalData" /> getter.</summary>
        public FakesDelegates.Func<Int32[]> OptionalDataGet
        {
            [ShimMethodAttribute("get_OptionalData", 20)]
            set
            {
                // Int32[] appears both as the Uncurrify type argument and as the registered return
                // type, so the delegate's return matches what callers of OptionalData expect.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417ResultMetadata, Int32[]>(value), typeof(PDF417ResultMetadata), base.Instance, "get_OptionalData", typeof(Int32[]), new Type[] {
                });
            }
        }
        
        /// <summary>Sets a <see cref="T:ZXing.PDF417.PDF417ResultMetadata" />.<see cref="P:ZXing.PDF417.PDF417ResultMetadata.OptionalData" /> setter.</summary>
        public FakesDelegates.Action<Int32[]> OptionalDataSetInt32Array
        {
            [ShimMethodAttribute("set_OptionalData", 20)]
            set
            {
                // The setter is keyed by an Int32[] parameter; the delegate receives the array
                // exactly as the caller passed it to OptionalData.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417ResultMetadata, Int32[]>(value), typeof(PDF417ResultMetadata), base.Instance, "set_OptionalData", typeof(void), new Type[] {
                            typeof(Int32[])});
            }
        }
        
        /// <summary>Sets a <see cref="T:ZXing.PDF417.PDF417ResultMetadata" />.<see cref="P:ZXing.PDF417.PDF417ResultMetadata.SegmentIndex" /> getter.</summary>
        public FakesDelegates.Func<Int32> SegmentIndexGet
        {
            [ShimMethodAttribute("get_SegmentIndex", 20)]
            set
            {
                // Keyed by the get_SegmentIndex name with an Int32 return and no parameters; the
                // instance-scoped registration leaves other PDF417ResultMetadata objects
                // untouched.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417ResultMetadata, Int32>(value), typeof(PDF417ResultMetadata), base.Instance, "get_SegmentIndex", typeof(Int32), new Type[] {
                });
            }
        }
        
        /// <summary>Sets a <see cref="T:ZXing.PDF417.PDF417ResultMetadata" />.<see cref="P:ZXing.PDF417.PDF417ResultMetadata.SegmentIndex" /> setter.</summary>
        public FakesDelegates.Action<Int32> SegmentIndexSetInt32
        {
            [ShimMethodAttribute("set_SegmentIndex", 20)]
            set
            {
                // The one-entry Type[] of Int32 identifies the SegmentIndex setter; the delegate
                // runs in place of the real assignment for the wrapped object only.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<PDF417ResultMetadata, Int32>(value), typeof(PDF417ResultMetadata), base.Instance, "set_SegmentIndex", typeof(void), new Type[] {
                            typeof(Int32)});
            }
        }
        
        /// <summary>Defines shims for all instances of the shimmed type.</summary>
        public static class AllInstances
        {
            /// <summary>Specifies the behavior for <see cref="P:ZXing.PDF417.PDF417ResultMetadata.FileId" /> for all instances.</summary>
            public static FakesDelegates.Func<PDF417ResultMetadata, String> FileIdGet
            {
                // This delegate takes the PDF417ResultMetadata explicitly, so no Uncurrify is
                // needed, and the null instance makes it apply to every object of the type rather
                // than to one wrapped object.
                [ShimMethodAttribute("get_FileId", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417ResultMetadata), null, "get_FileId", typeof(String), new Type[] {
                    });
                }
            }
            
            /// <summary>Specifies the behavior for <see cref="P:ZXing.PDF417.PDF417ResultMetadata.FileId" /> for all instances.</summary>
            public static FakesDelegates.Action<PDF417ResultMetadata, String> FileIdSetString
            {
                // The delegate gets both the target object and the new String, so a test can tell
                // which object a FileId assignment was made on.
                [ShimMethodAttribute("set_FileId", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417ResultMetadata), null, "set_FileId", typeof(void), new Type[] {
                                typeof(String)});
                }
            }
            
            /// <summary>Specifies the behavior for <see cref="P:ZXing.PDF417.PDF417ResultMetadata.IsLastSegment" /> for all instances.</summary>
            public static FakesDelegates.Func<PDF417ResultMetadata, Boolean> IsLastSegmentGet
            {
                // Registered for all instances with a Boolean return and no parameters; the
                // receiver passed to the delegate is whichever object is being asked.
                [ShimMethodAttribute("get_IsLastSegment", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417ResultMetadata), null, "get_IsLastSegment", typeof(Boolean), new Type[] {
                    });
                }
            }
            
            /// <summary>Specifies the behavior for <see cref="P:ZXing.PDF417.PDF417ResultMetadata.IsLastSegment" /> for all instances.</summary>
            public static FakesDelegates.Action<PDF417ResultMetadata, Boolean> IsLastSegmentSetBoolean
            {
                // Takes the receiver and the Boolean being assigned; the void return and one-entry
                // Type[] pick the setter over the getter.
                [ShimMethodAttribute("set_IsLastSegment", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417ResultMetadata), null, "set_IsLastSegment", typeof(void), new Type[] {
                                typeof(Boolean)});
                }
            }
            
            /// <summary>Specifies the behavior for <see cref="P:ZXing.PDF417.PDF417ResultMetadata.OptionalData" /> for all instances.</summary>
            public static FakesDelegates.Func<PDF417ResultMetadata, Int32[]> OptionalDataGet
            {
                // Applies to every PDF417ResultMetadata; the delegate can return a different array
                // per receiver because it is given the object being read.
                [ShimMethodAttribute("get_OptionalData", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417ResultMetadata), null, "get_OptionalData", typeof(Int32[]), new Type[] {
                    });
                }
            }
            
            /// <summary>Specifies the behavior for <see cref="P:ZXing.PDF417.PDF417ResultMetadata.OptionalData" /> for all instances.</summary>
            public static FakesDelegates.Action<PDF417ResultMetadata, Int32[]> OptionalDataSetInt32Array
            {
                // The delegate receives the object and the Int32[] being assigned to OptionalData
                // on it.
                [ShimMethodAttribute("set_OptionalData", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417ResultMetadata), null, "set_OptionalData", typeof(void), new Type[] {
                                typeof(Int32[])});
                }
            }
            
            /// <summary>Specifies the behavior for <see cref="P:ZXing.PDF417.PDF417ResultMetadata.SegmentIndex" /> for all instances.</summary>
            public static FakesDelegates.Func<PDF417ResultMetadata, Int32> SegmentIndexGet
            {
                // Every read of SegmentIndex on any object runs this delegate, which receives that
                // object as its first argument.
                [ShimMethodAttribute("get_SegmentIndex", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417ResultMetadata), null, "get_SegmentIndex", typeof(Int32), new Type[] {
                    });
                }
            }
            
            /// <summary>Specifies the behavior for <see cref="P:ZXing.PDF417.PDF417ResultMetadata.SegmentIndex" /> for all instances.</summary>
            public static FakesDelegates.Action<PDF417ResultMetadata, Int32> SegmentIndexSetInt32
            {
                // Int32 is the only parameter type in the key, matching the SegmentIndex setter,
                // and the receiver is passed in as the delegate's first argument.
                [ShimMethodAttribute("set_SegmentIndex", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(PDF417ResultMetadata), null, "set_SegmentIndex", typeof(void), new Type[] {
                                typeof(Int32)});
                }
            }
        }
    }
}
