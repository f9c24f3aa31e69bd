using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using System;
using Microsoft.QualityTools.Testing.Fakes;




namespace ZXing.Datamatrix.Encoder.Fakes
{
    /// <summary>Fake for SymbolInfo</summary>
    [ShimClass(typeof(SymbolInfo))]
    [DebuggerDisplay("Shim de SymbolInfo")]
    [DebuggerNonUserCode]
    public class ShimSymbolInfo : ShimBase<SymbolInfo>
    {
        /// <summary>Initializes a new instance of the Fake class.</summary>
        public ShimSymbolInfo()
        {
        }

        /// <summary>Initializes a new instance of the Fake class for the specified instance.</summary>
        /// <param name="instance">Instance of the type to fake.</param>
        public ShimSymbolInfo(SymbolInfo instance) : base(instance)
        {
        }

        /// <summary>Sets the fake behavior to CurrentBehavior.</summary>
        public static void BehaveAsCurrent()
        {
            // Applies to the whole SymbolInfo type rather than to one instance. It decides what
            // happens when a SymbolInfo member is called that has no shim of its own.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the fake behavior to NotImplementedBehavior.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Also type-wide. From then on, unshimmed members use the NotImplemented behaviour
            // instead of the current proxy.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the behavior for the current faked type.</summary>
        /// <value>Behavior for the current faked type.</value>
        public static IShimBehavior Behavior
        {
            set
            {
                // There is only a setter. The behaviour is attached to typeof(SymbolInfo), not to
                // base.Instance, so it reaches every instance.
                ShimBehaviors.AttachToType(typeof(SymbolInfo), value);
            }
        }

        /// <summary>Sets the constructor.</summary>
        /// <value>Constructor method for the fake.</value>
        /// <remarks>
        /// Sets an implementation of <see cref="SymbolInfo.SymbolInfo(bool,int,int,int,int,int)" />.
        /// </remarks>
        public static FakesDelegates.Action<SymbolInfo, Boolean, Int32, Int32, Int32, Int32, Int32> ConstructorBooleanInt32Int32Int32Int32Int32
        {
            // The second argument is the BindingFlags value of the target: 20 = Instance (4) +
            // Public (16). Keep it in step with the Public/Instance choice of the SetShim call
            // below.
            [ShimMethod(".ctor", 20)]
            set
            {
                // A null instance means the replacement runs for every construction of SymbolInfo,
                // and the delegate's first argument is the object being built. The Type array
                // picks the six-parameter overload, so its order and count must match that
                // constructor exactly.
                ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, ".ctor", typeof(void), new Type[] {
                        typeof(Boolean),
                        typeof(Int32),
                        typeof(Int32),
                        typeof(Int32),
                        typeof(Int32),
                        typeof(Int32)});
            }
        }

        /// <summary>Sets the constructor.</summary>
        /// <value>Constructor method for the fake.</value>
        /// <remarks>
        /// Sets an implementation of <see cref="SymbolInfo.SymbolInfo(bool,int,int,int,int,int,int,int)" />.
        /// </remarks>
        public static FakesDelegates.Action<SymbolInfo, Boolean, Int32, Int32, Int32, Int32, Int32, Int32, Int32> ConstructorBooleanInt32Int32Int32Int32Int32Int32Int32
        {
            // 36 = Instance (4) + NonPublic (32). This matches SetShimNonPublicInstance, since the
            // eight-parameter constructor is not public.
            [ShimMethod(".ctor", 36)]
            set
            {
                // The eight typeof entries must line up with the delegate's eight arguments after
                // the SymbolInfo; one more or fewer selects a different overload or none.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(SymbolInfo), (object)null, ".ctor", typeof(void), new Type[] {
                        typeof(Boolean),
                        typeof(Int32),
                        typeof(Int32),
                        typeof(Int32),
                        typeof(Int32),
                        typeof(Int32),
                        typeof(Int32),
                        typeof(Int32)});
            }
        }

        /// <summary>Sets the static constructor.</summary>
        /// <value>Static constructor method for the fake.</value>
        /// <remarks>
        /// Sets an implementation of <see cref="SymbolInfo.SymbolInfo()" /> in static mode.
        /// </remarks>
        public static FakesDelegates.Action StaticConstructor
        {
            // 40 = Static (8) + NonPublic (32), matching SetShimNonPublicStatic below.
            [ShimMethodAttribute(".cctor", 40)]
            set
            {
                // The Type array is empty because the static constructor takes no parameters. The
                // delegate runs in place of the type initializer.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(SymbolInfo), ".cctor", typeof(void), new Type[] {
                        });
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.ToString()" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public new FakesDelegates.Func<string> ToString
        {
            // The property hides the inherited ToString with a write-only member of the same name;
            // it only installs a replacement.
            [ShimMethod("ToString", 20)]
            set
            {
                // Uncurrify turns the receiver-less delegate into one that takes the SymbolInfo.
                // Passing base.Instance limits the detour to that object, so other instances are
                // untouched.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, string>(value), typeof(SymbolInfo), (object)base.Instance, "ToString", typeof(string), new Type[] {
                        });
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getCodewordCount()" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32> getCodewordCount
        {
            [ShimMethod("getCodewordCount", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int>(value), typeof(SymbolInfo), (object)base.Instance, "getCodewordCount", typeof(int), new Type[] {
                        });
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getDataLengthForInterleavedBlock(int)" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32, Int32> getDataLengthForInterleavedBlockInt32
        {
            // 20 = Instance + Public, the same as the other public getters.
            [ShimMethod("getDataLengthForInterleavedBlock", 20)]
            set
            {
                // The single typeof(Int32) is the block index. It has to agree with the delegate's
                // Int32 argument, or the overload is not found.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int, int>(value), typeof(SymbolInfo), (object)base.Instance, "getDataLengthForInterleavedBlock", typeof(int), new Type[] {
                        typeof(Int32)});
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getErrorLengthForInterleavedBlock(int)" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32, Int32> getErrorLengthForInterleavedBlockInt32
        {
            [ShimMethod("getErrorLengthForInterleavedBlock", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int, int>(value), typeof(SymbolInfo), (object)base.Instance, "getErrorLengthForInterleavedBlock", typeof(int), new Type[] {
                        typeof(Int32)});
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getHorizontalDataRegions()" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32> getHorizontalDataRegions
        {
            // 36 here, not 20, because getHorizontalDataRegions is non-public. The flag and the
            // NonPublic set call must change together.
            [ShimMethod("getHorizontalDataRegions", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int>(value), typeof(SymbolInfo), (object)base.Instance, "getHorizontalDataRegions", typeof(int), new Type[] {
                        });
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getInterleavedBlockCount()" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32> getInterleavedBlockCount
        {
            [ShimMethod("getInterleavedBlockCount", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int>(value), typeof(SymbolInfo), (object)base.Instance, "getInterleavedBlockCount", typeof(int), new Type[] {
                        });
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getSymbolDataHeight()" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32> getSymbolDataHeight
        {
            [ShimMethod("getSymbolDataHeight", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int>(value), typeof(SymbolInfo), (object)base.Instance, "getSymbolDataHeight", typeof(int), new Type[] {
                        });
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getSymbolDataWidth()" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32> getSymbolDataWidth
        {
            [ShimMethod("getSymbolDataWidth", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int>(value), typeof(SymbolInfo), (object)base.Instance, "getSymbolDataWidth", typeof(int), new Type[] {
                        });
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getSymbolHeight()" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32> getSymbolHeight
        {
            [ShimMethod("getSymbolHeight", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int>(value), typeof(SymbolInfo), (object)base.Instance, "getSymbolHeight", typeof(int), new Type[] {
                        });
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getSymbolWidth()" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32> getSymbolWidth
        {
            [ShimMethod("getSymbolWidth", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int>(value), typeof(SymbolInfo), (object)base.Instance, "getSymbolWidth", typeof(int), new Type[] {
                        });
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.getVerticalDataRegions()" /> for this instance.</summary>
        /// <value>Implementation of the method.</value>
        public FakesDelegates.Func<Int32> getVerticalDataRegions
        {
            // Non-public like getHorizontalDataRegions, hence 36 and the NonPublic set call.
            [ShimMethod("getVerticalDataRegions", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<SymbolInfo, int>(value), typeof(SymbolInfo), (object)base.Instance, "getVerticalDataRegions", typeof(int), new Type[] {
                        });
            }
        }

        /// <summary>Defines shims for the instance members of all instances.</summary>
        public static class AllInstances
        {
            /// <summary>Sets an implementation of <see cref="SymbolInfo.ToString()" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, string> ToString01
            {
                // Unlike the per-instance ToString, this delegate takes the SymbolInfo receiver
                // explicitly.
                [ShimMethod("ToString", 20)]
                set
                {
                    // A null instance applies the detour to every SymbolInfo. The delegate already
                    // receives the receiver as its first argument, so no Uncurrify is needed,
                    // unlike the per-instance setters.
                    ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, "ToString", typeof(string), new Type[] {
                            });
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getCodewordCount()" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32> getCodewordCount
            {
                [ShimMethod("getCodewordCount", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, "getCodewordCount", typeof(int), new Type[] {
                            });
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getDataLengthForInterleavedBlock(int)" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32, Int32> getDataLengthForInterleavedBlockInt32
            {
                [ShimMethod("getDataLengthForInterleavedBlock", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, "getDataLengthForInterleavedBlock", typeof(int), new Type[] {
                            typeof(Int32)});
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getErrorLengthForInterleavedBlock(int)" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32, Int32> getErrorLengthForInterleavedBlockInt32
            {
                [ShimMethod("getErrorLengthForInterleavedBlock", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, "getErrorLengthForInterleavedBlock", typeof(int), new Type[] {
                            typeof(Int32)});
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getHorizontalDataRegions()" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32> getHorizontalDataRegions
            {
                // 36 = Instance + NonPublic, because the target getter is non-public.
                [ShimMethod("getHorizontalDataRegions", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(SymbolInfo), (object)null, "getHorizontalDataRegions", typeof(int), new Type[] {
                            });
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getInterleavedBlockCount()" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32> getInterleavedBlockCount
            {
                [ShimMethod("getInterleavedBlockCount", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, "getInterleavedBlockCount", typeof(int), new Type[] {
                            });
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getSymbolDataHeight()" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32> getSymbolDataHeight
            {
                [ShimMethod("getSymbolDataHeight", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, "getSymbolDataHeight", typeof(int), new Type[] {
                            });
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getSymbolDataWidth()" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32> getSymbolDataWidth
            {
                [ShimMethod("getSymbolDataWidth", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, "getSymbolDataWidth", typeof(int), new Type[] {
                            });
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getSymbolHeight()" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32> getSymbolHeight
            {
                [ShimMethod("getSymbolHeight", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, "getSymbolHeight", typeof(int), new Type[] {
                            });
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getSymbolWidth()" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32> getSymbolWidth
            {
                [ShimMethod("getSymbolWidth", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(SymbolInfo), (object)null, "getSymbolWidth", typeof(int), new Type[] {
                            });
                }
            }

            /// <summary>Sets an implementation of <see cref="SymbolInfo.getVerticalDataRegions()" />.</summary>
            /// <returns>Returns the value returned by the associated action, if any.</returns>
            public static FakesDelegates.Func<SymbolInfo, Int32> getVerticalDataRegions
            {
                [ShimMethod("getVerticalDataRegions", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(SymbolInfo), (object)null, "getVerticalDataRegions", typeof(int), new Type[] {
                            });
                }
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.lookup(int)" />.</summary>
        /// <value>Implementation of the method.</value>
        public static FakesDelegates.Func<Int32, SymbolInfo> lookupInt32
        {
            // 24 = Static (8) + Public (16).
            [ShimMethod("lookup", 24)]
            set
            {
                // Several lookup overloads share one name, and only the Type array tells them
                // apart, so it must list the exact parameter types in order.
                ShimRuntime.SetShimPublicStatic(value, typeof(SymbolInfo), "lookup", typeof(ZXing.Datamatrix.Encoder.SymbolInfo), new Type[] {
                        typeof(Int32)});
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.lookup(int,bool,bool)" />.</summary>
        /// <value>Implementation of the method.</value>
        public static FakesDelegates.Func<Int32, Boolean, Boolean, SymbolInfo> lookupInt32BooleanBoolean
        {
            [ShimMethod("lookup", 24)]
            set
            {
                ShimRuntime.SetShimPublicStatic(value, typeof(SymbolInfo), "lookup", typeof(ZXing.Datamatrix.Encoder.SymbolInfo), new Type[] {
                        typeof(Int32),
                        typeof(Boolean),
                        typeof(Boolean)});
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.lookup(int,SymbolShapeHint)" />.</summary>
        /// <value>Implementation of the method.</value>
        public static FakesDelegates.Func<Int32, SymbolShapeHint, SymbolInfo> lookupInt32SymbolShapeHint
        {
            [ShimMethod("lookup", 24)]
            set
            {
                ShimRuntime.SetShimPublicStatic(value, typeof(SymbolInfo), "lookup", typeof(ZXing.Datamatrix.Encoder.SymbolInfo), new Type[] {
                        typeof(Int32),
                        typeof(SymbolShapeHint)});
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.lookup(int,SymbolShapeHint,bool)" />.</summary>
        /// <value>Implementation of the method.</value>
        public static FakesDelegates.Func<Int32, SymbolShapeHint, Boolean, SymbolInfo> lookupInt32SymbolShapeHintBoolean
        {
            // 40 = Static + NonPublic, because this lookup overload, unlike the others, is not
            // public.
            [ShimMethod("lookup", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(SymbolInfo), "lookup", typeof(ZXing.Datamatrix.Encoder.SymbolInfo), new Type[] {
                        typeof(Int32),
                        typeof(SymbolShapeHint),
                        typeof(Boolean)});
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.lookup(int,SymbolShapeHint,Dimension,Dimension,bool)" />.</summary>
        /// <value>Implementation of the method.</value>
        public static FakesDelegates.Func<Int32, SymbolShapeHint, Dimension, Dimension, Boolean, SymbolInfo> lookupInt32SymbolShapeHintDimensionDimensionBoolean
        {
            [ShimMethod("lookup", 24)]
            set
            {
                // There are five entries, and the two Dimension arguments keep their order;
                // swapping rows here selects no method.
                ShimRuntime.SetShimPublicStatic(value, typeof(SymbolInfo), "lookup", typeof(ZXing.Datamatrix.Encoder.SymbolInfo), new Type[] {
                        typeof(Int32),
                        typeof(SymbolShapeHint),
                        typeof(Dimension),
                        typeof(Dimension),
                        typeof(Boolean)});
            }
        }

        /// <summary>Sets an implementation of <see cref="SymbolInfo.overrideSymbolSet(SymbolInfo[])" />.</summary>
        /// <value>Implementation of the method.</value>
        public static FakesDelegates.Action<SymbolInfo[]> overrideSymbolSetSymbolInfoArray
        {
            [ShimMethod("overrideSymbolSet", 24)]
            set
            {
                // The return type is void and there is one SymbolInfo[] parameter, matching the
                // Action delegate.
                ShimRuntime.SetShimPublicStatic(value, typeof(SymbolInfo), "overrideSymbolSet", typeof(void), new Type[] {
                        typeof(SymbolInfo[])});
            }
        }
    }
}
