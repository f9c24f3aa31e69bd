namespace ZXing.PDF417.Internal.Fakes {
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System.Diagnostics;
    using System;
    
    
    /// <summary>
    /// Shim for ZXing.PDF417.Internal.BoundingBox that allows shimming of private types, non-overridable methods, static methods and properties.
    /// </summary>
    [ShimClass(typeof(global::ZXing.PDF417.Internal.BoundingBox))]
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de BoundingBox")]
    public class ShimBoundingBox : ShimBase<global::ZXing.PDF417.Internal.BoundingBox> {
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimBoundingBox"/> class.
        /// </summary>
        public ShimBoundingBox() {
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimBoundingBox"/> class.
        /// </summary>
        public ShimBoundingBox(global::ZXing.PDF417.Internal.BoundingBox instance) : 
                base(instance) {
        }
        
        /// <summary>
        /// Sets all methods to call the current definition.
        /// </summary>
        public static void BehaveAsCurrent() {
            // After this call, members without a shim run their real code, so a test can replace
            // just the members it cares about.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets all methods to throw NotImplementedException.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            // After this call, any member a test did not shim throws. This makes an unplanned call
            // into BoundingBox show up as a failure instead of running real code.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>
        /// Gets or sets the behavior of the shim.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            set {
                // This is write-only. The behaviour is attached to the whole BoundingBox type and
                // applies to every member that has no explicit shim, whether that member is
                // shimmed per instance or for all instances. Like every registration in this
                // class, it only takes effect while a ShimsContext is active.
                ShimBehaviors.AttachToType(typeof(global::ZXing.PDF417.Internal.BoundingBox), value);
            }
        }
        
        /// <summary>
        /// Sets the shim for getter of property BottomLeft.
        /// </summary>
        public FakesDelegates.Func<global::ZXing.ResultPoint> BottomLeftGet {
            // Each per-instance property here needs a shim built with the instance constructor;
            // otherwise there is no object to bind the registration to.
            [ShimMethod("get_BottomLeft", 20)]
            set {
                // Uncurrify turns this delegate, which has no parameter for the object, into one
                // whose first parameter is the BoundingBox, the form the runtime uses for an
                // instance member. Passing this.Instance limits the redirect to the single object
                // this shim wraps; other BoundingBox objects keep their own behaviour.
                ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "get_BottomLeft", typeof(global::ZXing.ResultPoint), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim for calls to property setter BottomLeft.
        /// </summary>
        public FakesDelegates.Action<global::ZXing.ResultPoint> BottomLeftSetResultPoint {
            [ShimMethod("set_BottomLeft", 36)]
            set {
                // The getter is registered through the public path and the setter through the
                // non-public one. Each call has to match the accessibility of the member it
                // targets, so the getter and setter of one property are not interchangeable here.
                // The void return type and the single ResultPoint entry have to match the setter's
                // signature.
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "set_BottomLeft", typeof(void), new global::System.Type[] {
                            typeof(global::ZXing.ResultPoint)});
            }
        }
        
        /// <summary>
        /// Sets the shim for getter of property BottomRight.
        /// </summary>
        public FakesDelegates.Func<global::ZXing.ResultPoint> BottomRightGet {
            [ShimMethod("get_BottomRight", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "get_BottomRight", typeof(global::ZXing.ResultPoint), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim for calls to property setter BottomRight.
        /// </summary>
        public FakesDelegates.Action<global::ZXing.ResultPoint> BottomRightSetResultPoint {
            [ShimMethod("set_BottomRight", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "set_BottomRight", typeof(void), new global::System.Type[] {
                            typeof(global::ZXing.ResultPoint)});
            }
        }
        
        /// <summary>
        /// Sets the shim for .ctor(BitMatrix, ResultPoint, ResultPoint, ResultPoint, ResultPoint) to call method .ctor(BitMatrix, ResultPoint, ResultPoint, ResultPoint, ResultPoint).
        /// </summary>
        public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.Common.BitMatrix,global::ZXing.ResultPoint,global::ZXing.ResultPoint,global::ZXing.ResultPoint,global::ZXing.ResultPoint> ConstructorBitMatrixResultPointResultPointResultPointResultPoint {
            // Static, unlike the instance members above, because constructor shims are not tied to
            // an existing object.
            [ShimMethod(".ctor", 36)]
            set {
                // Constructor shims are registered with a null instance, so this one covers every
                // BoundingBox built through the five-argument constructor. The delegate receives
                // the object under construction as its first argument, which lets a test wrap it
                // in a new ShimBoundingBox through the instance constructor and set per-instance
                // shims on it.
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, ".ctor", typeof(void), new global::System.Type[] {
                            typeof(global::ZXing.Common.BitMatrix),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint)});
            }
        }
        
        /// <summary>
        /// Sets the shim for Create(BitMatrix, ResultPoint, ResultPoint, ResultPoint, ResultPoint) to call method Create(BitMatrix, ResultPoint, ResultPoint, ResultPoint, ResultPoint).
        /// </summary>
        public static FakesDelegates.Func<global::ZXing.Common.BitMatrix,global::ZXing.ResultPoint,global::ZXing.ResultPoint,global::ZXing.ResultPoint,global::ZXing.ResultPoint,global::ZXing.PDF417.Internal.BoundingBox> CreateBitMatrixResultPointResultPointResultPointResultPoint {
            // Static, because Create is a static member of BoundingBox and its shims cannot be
            // bound to one instance.
            [ShimMethod("Create", 24)]
            set {
                // Create has two overloads, and the runtime tells them apart only by this Type
                // array. It must list BitMatrix followed by four ResultPoint entries, in the
                // target's order, or the registration will not match this overload.
                ShimRuntime.SetShimPublicStatic(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), "Create", typeof(global::ZXing.PDF417.Internal.BoundingBox), new global::System.Type[] {
                            typeof(global::ZXing.Common.BitMatrix),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint),
                            typeof(global::ZXing.ResultPoint)});
            }
        }
        
        /// <summary>
        /// Sets the shim for Create(BoundingBox) to call method Create(BoundingBox).
        /// </summary>
        public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.PDF417.Internal.BoundingBox> CreateBoundingBox {
            [ShimMethod("Create", 24)]
            set {
                // This one-element Type array is what selects the Create(BoundingBox) overload
                // rather than the five-argument one. It is static, so there is no instance and no
                // Uncurrify.
                ShimRuntime.SetShimPublicStatic(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), "Create", typeof(global::ZXing.PDF417.Internal.BoundingBox), new global::System.Type[] {
                            typeof(global::ZXing.PDF417.Internal.BoundingBox)});
            }
        }
        
        /// <summary>
        /// Sets the shim for getter of property MaxX.
        /// </summary>
        public FakesDelegates.Func<int> MaxXGet {
            [ShimMethod("get_MaxX", 20)]
            set {
                // The registered return type is int, so the replacement's result is used directly
                // as the extent value the caller reads.
                ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,int>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "get_MaxX", typeof(int), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim for calls to property setter MaxX.
        /// </summary>
        public FakesDelegates.Action<int> MaxXSetInt32 {
            [ShimMethod("set_MaxX", 36)]
            set {
                // Setter shims for the extents use the non-public path, the same as the corner
                // setters. The single int entry has to match the setter's parameter.
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,int>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "set_MaxX", typeof(void), new global::System.Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>
        /// Sets the shim for getter of property MaxY.
        /// </summary>
        public FakesDelegates.Func<int> MaxYGet {
            [ShimMethod("get_MaxY", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,int>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "get_MaxY", typeof(int), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim for calls to property setter MaxY.
        /// </summary>
        public FakesDelegates.Action<int> MaxYSetInt32 {
            [ShimMethod("set_MaxY", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,int>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "set_MaxY", typeof(void), new global::System.Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>
        /// Sets the shim for getter of property MinX.
        /// </summary>
        public FakesDelegates.Func<int> MinXGet {
            [ShimMethod("get_MinX", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,int>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "get_MinX", typeof(int), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim for calls to property setter MinX.
        /// </summary>
        public FakesDelegates.Action<int> MinXSetInt32 {
            [ShimMethod("set_MinX", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,int>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "set_MinX", typeof(void), new global::System.Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>
        /// Sets the shim for getter of property MinY.
        /// </summary>
        public FakesDelegates.Func<int> MinYGet {
            [ShimMethod("get_MinY", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,int>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "get_MinY", typeof(int), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim for calls to property setter MinY.
        /// </summary>
        public FakesDelegates.Action<int> MinYSetInt32 {
            [ShimMethod("set_MinY", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,int>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "set_MinY", typeof(void), new global::System.Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>
        /// Sets the shim for calls to method SetBottomRight.
        /// </summary>
        public FakesDelegates.Action<global::ZXing.ResultPoint> SetBottomRightResultPoint {
            [ShimMethod("SetBottomRight", 36)]
            set {
                // SetBottomRight is registered as non-public with one ResultPoint parameter. Only
                // calls on this.Instance are redirected.
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "SetBottomRight", typeof(void), new global::System.Type[] {
                            typeof(global::ZXing.ResultPoint)});
            }
        }
        
        /// <summary>
        /// Sets the shim for getter of property TopLeft.
        /// </summary>
        public FakesDelegates.Func<global::ZXing.ResultPoint> TopLeftGet {
            [ShimMethod("get_TopLeft", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "get_TopLeft", typeof(global::ZXing.ResultPoint), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim for calls to property setter TopLeft.
        /// </summary>
        public FakesDelegates.Action<global::ZXing.ResultPoint> TopLeftSetResultPoint {
            [ShimMethod("set_TopLeft", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "set_TopLeft", typeof(void), new global::System.Type[] {
                            typeof(global::ZXing.ResultPoint)});
            }
        }
        
        /// <summary>
        /// Sets the shim for getter of property TopRight.
        /// </summary>
        public FakesDelegates.Func<global::ZXing.ResultPoint> TopRightGet {
            [ShimMethod("get_TopRight", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "get_TopRight", typeof(global::ZXing.ResultPoint), new global::System.Type[0]);
            }
        }

        /// <summary>
        /// Sets the shim for calls to property setter TopRight.
        /// </summary>
        public FakesDelegates.Action<global::ZXing.ResultPoint> TopRightSetResultPoint {
            [ShimMethod("set_TopRight", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "set_TopRight", typeof(void), new global::System.Type[] {
                            typeof(global::ZXing.ResultPoint)});
            }
        }
        
        /// <summary>
        /// Sets the shim for addMissingRows(Int32, Int32, Boolean) to call method addMissingRows(Int32, Int32, Boolean).
        /// </summary>
        public FakesDelegates.Func<int,int,bool,global::ZXing.PDF417.Internal.BoundingBox> addMissingRowsInt32Int32Boolean {
            [ShimMethod("addMissingRows", 20)]
            set {
                // The replacement has to return a BoundingBox, because that is the return type
                // registered here. The three Type entries must stay in int, int, bool order to
                // match the target's signature.
                ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox,int,int,bool,global::ZXing.PDF417.Internal.BoundingBox>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "addMissingRows", typeof(global::ZXing.PDF417.Internal.BoundingBox), new global::System.Type[] {
                            typeof(int),
                            typeof(int),
                            typeof(bool)});
            }
        }
        
        /// <summary>
        /// Sets the shim for calculateMinMaxValues() to call method calculateMinMaxValues().
        /// </summary>
        public FakesDelegates.Action calculateMinMaxValues {
            [ShimMethod("calculateMinMaxValues", 36)]
            set {
                // calculateMinMaxValues has no parameters and no result, so the Type array is
                // empty and the return type is void. The object is still needed, so Uncurrify adds
                // it as the first argument.
                ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.BoundingBox>(value))), typeof(global::ZXing.PDF417.Internal.BoundingBox), this.Instance, "calculateMinMaxValues", typeof(void), new global::System.Type[0]);
            }
        }
        
        /// <summary>
        /// Sets the shim for merge(BoundingBox, BoundingBox) to call method merge(BoundingBox, BoundingBox).
        /// </summary>
        public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.PDF417.Internal.BoundingBox> mergeBoundingBoxBoundingBox {
            // Static, because merge has no instance. Once assigned, it replaces merge for the
            // whole type.
            [ShimMethod("merge", 40)]
            set {
                // merge is static and not public, so it goes through the non-public static path.
                // The delegate is passed unchanged because a static method has no object parameter
                // to add. The Type array fixes the two BoundingBox arguments in order.
                ShimRuntime.SetShimNonPublicStatic(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), "merge", typeof(global::ZXing.PDF417.Internal.BoundingBox), new global::System.Type[] {
                            typeof(global::ZXing.PDF417.Internal.BoundingBox),
                            typeof(global::ZXing.PDF417.Internal.BoundingBox)});
            }
        }
        
        /// <summary>
        /// The delegates in this class take the BoundingBox as an explicit first parameter and are
        /// registered with a null instance. One assignment therefore redirects the member for every
        /// object of the type, not just one wrapped instance.
        /// </summary>
        public static class AllInstances {
            
            /// <summary>
            /// Sets the shim for getter of property BottomLeft.
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint> BottomLeftGet {
                [ShimMethod("get_BottomLeft", 20)]
                set {
                    // No Uncurrify here, because this delegate already takes the object as its
                    // first parameter.
                    ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "get_BottomLeft", typeof(global::ZXing.ResultPoint), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim for calls to property setter BottomLeft.
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint> BottomLeftSetResultPoint {
                [ShimMethod("set_BottomLeft", 36)]
                set {
                    // As with the per-instance setter, set_BottomLeft goes through the non-public
                    // path while its getter goes through the public one.
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "set_BottomLeft", typeof(void), new global::System.Type[] {
                                typeof(global::ZXing.ResultPoint)});
                }
            }
            
            /// <summary>
            /// Sets the shim for getter of property BottomRight.
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint> BottomRightGet {
                [ShimMethod("get_BottomRight", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "get_BottomRight", typeof(global::ZXing.ResultPoint), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim for calls to property setter BottomRight.
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint> BottomRightSetResultPoint {
                [ShimMethod("set_BottomRight", 36)]
                set {
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "set_BottomRight", typeof(void), new global::System.Type[] {
                                typeof(global::ZXing.ResultPoint)});
                }
            }
            
            /// <summary>
            /// Sets the shim for getter of property MaxX.
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,int> MaxXGet {
                [ShimMethod("get_MaxX", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "get_MaxX", typeof(int), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim for calls to property setter MaxX.
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,int> MaxXSetInt32 {
                [ShimMethod("set_MaxX", 36)]
                set {
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "set_MaxX", typeof(void), new global::System.Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>
            /// Sets the shim for getter of property MaxY.
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,int> MaxYGet {
                [ShimMethod("get_MaxY", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "get_MaxY", typeof(int), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim for calls to property setter MaxY.
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,int> MaxYSetInt32 {
                [ShimMethod("set_MaxY", 36)]
                set {
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "set_MaxY", typeof(void), new global::System.Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>
            /// Sets the shim for getter of property MinX.
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,int> MinXGet {
                [ShimMethod("get_MinX", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "get_MinX", typeof(int), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim for calls to property setter MinX.
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,int> MinXSetInt32 {
                [ShimMethod("set_MinX", 36)]
                set {
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "set_MinX", typeof(void), new global::System.Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>
            /// Sets the shim for getter of property MinY.
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,int> MinYGet {
                [ShimMethod("get_MinY", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "get_MinY", typeof(int), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim for calls to property setter MinY.
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,int> MinYSetInt32 {
                [ShimMethod("set_MinY", 36)]
                set {
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "set_MinY", typeof(void), new global::System.Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>
            /// Sets the shim for calls to method SetBottomRight.
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint> SetBottomRightResultPoint {
                [ShimMethod("SetBottomRight", 36)]
                set {
                    // SetBottomRight is non-public. A delegate assigned here takes over the call
                    // on every BoundingBox, with the target object passed first.
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "SetBottomRight", typeof(void), new global::System.Type[] {
                                typeof(global::ZXing.ResultPoint)});
                }
            }
            
            /// <summary>
            /// Sets the shim for getter of property TopLeft.
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint> TopLeftGet {
                [ShimMethod("get_TopLeft", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "get_TopLeft", typeof(global::ZXing.ResultPoint), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim for calls to property setter TopLeft.
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint> TopLeftSetResultPoint {
                [ShimMethod("set_TopLeft", 36)]
                set {
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "set_TopLeft", typeof(void), new global::System.Type[] {
                                typeof(global::ZXing.ResultPoint)});
                }
            }
            
            /// <summary>
            /// Sets the shim for getter of property TopRight.
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint> TopRightGet {
                [ShimMethod("get_TopRight", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "get_TopRight", typeof(global::ZXing.ResultPoint), new global::System.Type[0]);
                }
            }

            /// <summary>
            /// Sets the shim for calls to property setter TopRight.
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox,global::ZXing.ResultPoint> TopRightSetResultPoint {
                [ShimMethod("set_TopRight", 36)]
                set {
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "set_TopRight", typeof(void), new global::System.Type[] {
                                typeof(global::ZXing.ResultPoint)});
                }
            }
            
            /// <summary>
            /// Sets the shim for addMissingRows(Int32, Int32, Boolean) to call method addMissingRows(Int32, Int32, Boolean).
            /// </summary>
            public static FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox,int,int,bool,global::ZXing.PDF417.Internal.BoundingBox> addMissingRowsInt32Int32Boolean {
                [ShimMethod("addMissingRows", 20)]
                set {
                    // The replacement receives the object and then the int, int, bool arguments,
                    // and it must return a BoundingBox for every instance it is called on.
                    ShimRuntime.SetShimPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "addMissingRows", typeof(global::ZXing.PDF417.Internal.BoundingBox), new global::System.Type[] {
                                typeof(int),
                                typeof(int),
                                typeof(bool)});
                }
            }
            
            /// <summary>
            /// Sets the shim for calculateMinMaxValues() to call method calculateMinMaxValues().
            /// </summary>
            public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox> calculateMinMaxValues {
                [ShimMethod("calculateMinMaxValues", 36)]
                set {
                    // The delegate already takes the object, so no Uncurrify is needed. The empty
                    // Type array and void return type match calculateMinMaxValues, which has no
                    // parameters and no result.
                    ShimRuntime.SetShimNonPublicInstance(((global::System.Delegate)(value)), typeof(global::ZXing.PDF417.Internal.BoundingBox), null, "calculateMinMaxValues", typeof(void), new global::System.Type[0]);
                }
            }
        }
    }
}
