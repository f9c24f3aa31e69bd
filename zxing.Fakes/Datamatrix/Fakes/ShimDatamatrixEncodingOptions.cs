/*
 * Lets a test replace the property accessors and constructor of DatamatrixEncodingOptions with its
 * own delegates. Each property has a get_ and a set_ method, and each is shimmed on its own. A
 * detour on only the getter leaves the setter as it was, so a value written through the real
 * setter is never seen if a detoured getter returns something else. Instance properties register
 * against the shim's Instance, while AllInstances passes null and covers every options object. The
 * registered types must match the property types exactly: int?, Dimension and SymbolShapeHint?.
 */
namespace ZXing.Datamatrix.Fakes {
    using System;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Text;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Instances;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    
    
    /// <summary>
    /// Binds this shim to DatamatrixEncodingOptions, and the ShimBase argument types the Instance
    /// that the instance setters register against.
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de DatamatrixEncodingOptions")]
    public class ShimDatamatrixEncodingOptions : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Datamatrix.DatamatrixEncodingOptions> {
        
        /// <summary>
        /// ShimBase supplies the Instance that per-instance accessor detours attach to.
        /// </summary>
        public ShimDatamatrixEncodingOptions() {
        }
        
        /// <summary>
        /// Wraps an existing options object, so accessor detours change only that object.
        /// </summary>
        public ShimDatamatrixEncodingOptions(global::ZXing.Datamatrix.DatamatrixEncodingOptions instance) : 
                base(instance) {
        }
        
        /// <summary>
        /// Accessors that have no detour run their real getters and setters.
        /// </summary>
        public static void BehaveAsCurrent() {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Accessors that have no detour fail, so a test finds out about any property read or write
        /// it did not plan for.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Acts on the type as a whole, so every DatamatrixEncodingOptions instance follows the
        /// chosen fallback.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), value);
            }
        }
        
        /// <summary>
        /// Replaces the public constructor for every options object and passes the new object to
        /// the delegate. The instance is null because no object exists yet.
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Datamatrix.DatamatrixEncodingOptions> Constructor {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), null, ".ctor", typeof(void));
            }
        }
        
        /// <summary>
        /// Detours get_DefaultEncodation. The registered return type typeof(int?) is
        /// Nullable&lt;int&gt;, matching the delegate, so the getter can return null as well as an
        /// int.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Nullable<int>> DefaultEncodationGet {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DefaultEncodation", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DatamatrixEncodingOptions, System.Nullable<int>>(value), typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), Instance, "get_DefaultEncodation", typeof(int?));
            }
        }
        
        /// <summary>
        /// Detours set_DefaultEncodation with a void return and one int? parameter. A delegate that
        /// drops its argument makes writes have no effect, while the getter keeps its own
        /// behaviour.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Nullable<int>> DefaultEncodationSetNullableOfInt32 {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_DefaultEncodation", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DatamatrixEncodingOptions, System.Nullable<int>>(value), typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), Instance, "set_DefaultEncodation", typeof(void), typeof(int?));
            }
        }
        
        /// <summary>
        /// Detours get_MaxSize for this instance. For example, returning a fixed Dimension makes
        /// every read of MaxSize give that value, whatever was set before.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Dimension> MaxSizeGet {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_MaxSize", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Dimension>(value), typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), Instance, "get_MaxSize", typeof(global::ZXing.Dimension));
            }
        }
        
        /// <summary>
        /// Detours set_MaxSize. Only the setter changes, so pairing it with MaxSizeGet is needed if
        /// a test wants writes to show up in reads.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Dimension> MaxSizeSetDimension {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_MaxSize", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Dimension>(value), typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), Instance, "set_MaxSize", typeof(void), typeof(global::ZXing.Dimension));
            }
        }
        
        /// <summary>
        /// Detours get_MinSize for this instance and returns the Dimension from the delegate.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Dimension> MinSizeGet {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_MinSize", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Dimension>(value), typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), Instance, "get_MinSize", typeof(global::ZXing.Dimension));
            }
        }
        
        /// <summary>
        /// Detours set_MinSize. It is registered with a void return and one Dimension parameter,
        /// which must match the real setter's signature.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Dimension> MinSizeSetDimension {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_MinSize", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Dimension>(value), typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), Instance, "set_MinSize", typeof(void), typeof(global::ZXing.Dimension));
            }
        }
        
        /// <summary>
        /// Detours get_SymbolShape. The nullable SymbolShapeHint? return lets the delegate return
        /// null.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Encoder.SymbolShapeHint?> SymbolShapeGet {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_SymbolShape", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Datamatrix.Encoder.SymbolShapeHint?>(value), typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), Instance, "get_SymbolShape", typeof(global::ZXing.Datamatrix.Encoder.SymbolShapeHint?));
            }
        }
        
        /// <summary>
        /// Detours set_SymbolShape, which takes a SymbolShapeHint? argument, for this instance
        /// only.
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Datamatrix.Encoder.SymbolShapeHint?> SymbolShapeSetNullableOfSymbolShapeHint {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_SymbolShape", 20)]
            set {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Datamatrix.Encoder.SymbolShapeHint?>(value), typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), Instance, "set_SymbolShape", typeof(void), typeof(global::ZXing.Datamatrix.Encoder.SymbolShapeHint?));
            }
        }
        
        /// <summary>
        /// Accessor detours here take the options object as an explicit first argument and are
        /// registered with a null instance, so they affect every DatamatrixEncodingOptions.
        /// </summary>
        public static class AllInstances {
            
            /// <summary>
            /// The delegate gets the object being read, so it can return different values for
            /// different instances even though one detour serves them all.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.DatamatrixEncodingOptions, System.Nullable<int>> DefaultEncodationGet {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DefaultEncodation", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), null, "get_DefaultEncodation", typeof(int?));
                }
            }
            
            /// <summary>
            /// Gets the target object and the new int? value. Nothing is stored unless the delegate
            /// stores it.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Datamatrix.DatamatrixEncodingOptions, System.Nullable<int>> DefaultEncodationSetNullableOfInt32 {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_DefaultEncodation", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), null, "set_DefaultEncodation", typeof(void), typeof(int?));
                }
            }
            
            /// <summary>
            /// Every read of MaxSize, on any options object, goes to this delegate.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Dimension> MaxSizeGet {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_MaxSize", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), null, "get_MaxSize", typeof(global::ZXing.Dimension));
                }
            }
            
            /// <summary>
            /// Every write of MaxSize goes to this delegate with the object and the Dimension being
            /// set.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Dimension> MaxSizeSetDimension {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_MaxSize", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), null, "set_MaxSize", typeof(void), typeof(global::ZXing.Dimension));
                }
            }
            
            /// <summary>
            /// Every read of MinSize goes here, with the object being read as the argument.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Dimension> MinSizeGet {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_MinSize", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), null, "get_MinSize", typeof(global::ZXing.Dimension));
                }
            }
            
            /// <summary>
            /// Every write of MinSize goes here with the object and the new Dimension.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Dimension> MinSizeSetDimension {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_MinSize", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), null, "set_MinSize", typeof(void), typeof(global::ZXing.Dimension));
                }
            }
            
            /// <summary>
            /// Every read of SymbolShape, on any instance, returns what this delegate gives.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Datamatrix.Encoder.SymbolShapeHint?> SymbolShapeGet {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_SymbolShape", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), null, "get_SymbolShape", typeof(global::ZXing.Datamatrix.Encoder.SymbolShapeHint?));
                }
            }
            
            /// <summary>
            /// Every write of SymbolShape calls this delegate with the object and the nullable
            /// hint.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Datamatrix.DatamatrixEncodingOptions, global::ZXing.Datamatrix.Encoder.SymbolShapeHint?> SymbolShapeSetNullableOfSymbolShapeHint {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_SymbolShape", 20)]
                set {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.DatamatrixEncodingOptions), null, "set_SymbolShape", typeof(void), typeof(global::ZXing.Datamatrix.Encoder.SymbolShapeHint?));
                }
            }
        }
    }
}
