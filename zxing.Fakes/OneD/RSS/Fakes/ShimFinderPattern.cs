/*
 * Lets tests replace the behavior of ZXing.OneD.RSS.FinderPattern members with Microsoft Fakes
 * shims. Each settable property passes a delegate to ShimRuntime along with the member's name, its
 * return type and its exact ordered parameter types, which together pick the member to detour.
 * Properties on a ShimFinderPattern object pass that object's Instance, so only calls on it are
 * redirected. The static constructor property and the members of AllInstances pass null, so they
 * cover every FinderPattern. Behavior, BehaveAsCurrent and BehaveAsNotImplemented decide what
 * happens to members that have no delegate, and all registrations take effect only inside an
 * active ShimsContext.
 */
#pragma warning disable 1591

namespace ZXing.OneD.RSS.Fakes
{
    using System;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim for ZXing.OneD.RSS.FinderPattern that allows shimming of static methods, non-virtual instancemethods, constructors, property setters and property getters.</summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de FinderPattern")]
    [ShimClass(typeof(global::ZXing.OneD.RSS.FinderPattern))]
    public class ShimFinderPattern : ShimBase<global::ZXing.OneD.RSS.FinderPattern> {

        /// <summary>
        /// No instance is passed to the base here, unlike the other constructor; the per-instance
        /// properties below read Instance from the base.
        /// </summary>
        public ShimFinderPattern() {
        }

        /// <summary>
        /// Wraps an existing FinderPattern so that the per-instance properties detour calls made on
        /// that object only.
        /// </summary>
        public ShimFinderPattern(global::ZXing.OneD.RSS.FinderPattern instance) : 
                base(instance) {
        }
        
        /// <summary>Allows the shim to switch to a behavior forwarding to the current implementation.</summary>
        public static void BehaveAsCurrent() {
            // CurrentProxy makes members that have no delegate run FinderPattern's real code.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>Allows the shim to switch to a behavior without underlying implementation.</summary>
        public static void BehaveAsNotImplemented() {
            // With NotImplemented, a call to a member that has no delegate fails instead of
            // running the real code.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Allows to change the shim's behavior on a per instance basis.</summary>
        public static IShimBehavior Behavior {
            // The property is write-only, so the attached behavior cannot be read back through
            // this shim.
            set {
                // The behavior is attached to the FinderPattern type as a whole, so it reaches
                // every instance and not only the one this shim wraps.
                ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.RSS.FinderPattern), value);
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.FinderPattern, System.Int32, System.Int32[], System.Int32, System.Int32, System.Int32> ConstructorInt32Int32ArrayInt32Int32Int32 {
            // The delegate receives the FinderPattern under construction first, then the five
            // constructor arguments in their declared order.
            [ShimMethod(".ctor", 20)]
            set {
                // A null instance makes the constructor detour apply to every new FinderPattern.
                // The Type array must list int, int[], int, int, int in exactly this order to
                // match the constructor. For example, new FinderPattern(1, arr, 2, 3, 4) would
                // invoke the delegate as (obj, 1, arr, 2, 3, 4).
                ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.FinderPattern), null, ".ctor", typeof(void), new global::System.Type[] {
                    typeof(System.Int32),
                    typeof(System.Int32[]),
                    typeof(System.Int32),
                    typeof(System.Int32),
                    typeof(System.Int32)});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Object, System.Boolean> EqualsObject {
            // The delegate takes only the object being compared; the receiver is implied by the
            // wrapped instance.
            [ShimMethod("Equals", 20)]
            set {
                // Uncurrify turns the receiver-less delegate into one that also takes the
                // FinderPattern. Passing this.Instance limits the detour to that object, so Equals
                // on other FinderPatterns runs as before.
                ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.FinderPattern, System.Object, System.Boolean>(value), typeof(global::ZXing.OneD.RSS.FinderPattern), this.Instance, "Equals", typeof(System.Boolean), new global::System.Type[] {
                    typeof(System.Object)});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32> GetHashCode {
            // This property shares its name with the inherited GetHashCode method, so inside this
            // class the name refers to the setter-only property; the AllInstances counterpart is
            // named GetHashCode01 instead.
            [ShimMethod("GetHashCode", 20)]
            set {
                // An empty Type array selects the overload that takes no parameters.
                ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.FinderPattern, System.Int32>(value), typeof(global::ZXing.OneD.RSS.FinderPattern), this.Instance, "GetHashCode", typeof(System.Int32), new global::System.Type[0]);
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.ResultPoint[]> ResultPointsGet {
            // Detours the ResultPoints getter; callers on this instance see whatever array the
            // delegate returns instead of the real one.
            [ShimMethod("get_ResultPoints", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.FinderPattern, global::ZXing.ResultPoint[]>(value), typeof(global::ZXing.OneD.RSS.FinderPattern), this.Instance, "get_ResultPoints", typeof(global::ZXing.ResultPoint[]), new global::System.Type[0]);
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.ResultPoint[]> ResultPointsSetResultPointArray {
            // The ResultPoints setter is registered through the non-public path, unlike the getter
            // above, so both the attribute flag and the registration call differ from
            // ResultPointsGet.
            [ShimMethod("set_ResultPoints", 36)]
            set {
                // set_ResultPoints is looked up with one ResultPoint[] parameter and a void
                // return, so any change to the setter's visibility or type must be matched here.
                ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.FinderPattern, global::ZXing.ResultPoint[]>(value), typeof(global::ZXing.OneD.RSS.FinderPattern), this.Instance, "set_ResultPoints", typeof(void), new global::System.Type[] {
                    typeof(global::ZXing.ResultPoint[])});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32[]> StartEndGet {
            // Detours the StartEnd getter on this instance only; the int[] the delegate returns
            // reaches callers in place of the real array.
            [ShimMethod("get_StartEnd", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.FinderPattern, System.Int32[]>(value), typeof(global::ZXing.OneD.RSS.FinderPattern), this.Instance, "get_StartEnd", typeof(System.Int32[]), new global::System.Type[0]);
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32[]> StartEndSetInt32Array {
            // Like the ResultPoints setter, the StartEnd setter goes through the non-public
            // registration path.
            [ShimMethod("set_StartEnd", 36)]
            set {
                // The single parameter type, int[], must match the setter's signature for the
                // lookup to find it.
                ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.FinderPattern, System.Int32[]>(value), typeof(global::ZXing.OneD.RSS.FinderPattern), this.Instance, "set_StartEnd", typeof(void), new global::System.Type[] {
                    typeof(System.Int32[])});
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32> ValueGet {
            // Detours the Value getter on this instance; the delegate's int becomes the value
            // every caller reads.
            [ShimMethod("get_Value", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.FinderPattern, System.Int32>(value), typeof(global::ZXing.OneD.RSS.FinderPattern), this.Instance, "get_Value", typeof(System.Int32), new global::System.Type[0]);
            }
        }

        /// <summary>Method shim.</summary>
        /// <value>Fake delegate type.</value>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32> ValueSetInt32 {
            // The Value setter is non-public, so it pairs with SetShimNonPublicInstance, just as
            // the other two setters do.
            [ShimMethod("set_Value", 36)]
            set {
                // The delegate receives the int being assigned; whether the real field changes
                // then depends only on what the delegate does.
                ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.RSS.FinderPattern, System.Int32>(value), typeof(global::ZXing.OneD.RSS.FinderPattern), this.Instance, "set_Value", typeof(void), new global::System.Type[] {
                    typeof(System.Int32)});
            }
        }
        
        /// <summary>Shims all instances of ZXing.OneD.RSS.FinderPattern.</summary>
        public static class AllInstances {

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.FinderPattern, System.Object, System.Boolean> EqualsObject {
                // Here the delegate takes the FinderPattern explicitly as its first argument, so
                // no Uncurrify step is needed.
                [ShimMethod("Equals", 20)]
                set {
                    // A null instance applies this Equals detour to every FinderPattern, not to
                    // one wrapped object.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.FinderPattern), null, "Equals", typeof(System.Boolean), new global::System.Type[] {
                        typeof(System.Object)});
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.FinderPattern, System.Int32> GetHashCode01 {
                // Named GetHashCode01 where the per-instance property is GetHashCode; both detour
                // the same parameterless GetHashCode.
                [ShimMethod("GetHashCode", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.FinderPattern), null, "GetHashCode", typeof(System.Int32), new global::System.Type[0]);
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.FinderPattern, global::ZXing.ResultPoint[]> ResultPointsGet {
                // The delegate is called with the FinderPattern whose ResultPoints are read and
                // returns the array to hand back.
                [ShimMethod("get_ResultPoints", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.FinderPattern), null, "get_ResultPoints", typeof(global::ZXing.ResultPoint[]), new global::System.Type[0]);
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.FinderPattern, global::ZXing.ResultPoint[]> ResultPointsSetResultPointArray {
                [ShimMethod("set_ResultPoints", 36)]
                set {
                    // The non-public ResultPoints setter is registered for all instances, with the
                    // target object passed as the delegate's first argument.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.FinderPattern), null, "set_ResultPoints", typeof(void), new global::System.Type[] {
                        typeof(global::ZXing.ResultPoint[])});
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.FinderPattern, System.Int32[]> StartEndGet {
                // The delegate receives each FinderPattern whose StartEnd is read, so it can
                // return different arrays per object.
                [ShimMethod("get_StartEnd", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.FinderPattern), null, "get_StartEnd", typeof(System.Int32[]), new global::System.Type[0]);
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.FinderPattern, System.Int32[]> StartEndSetInt32Array {
                [ShimMethod("set_StartEnd", 36)]
                set {
                    // The parameter list, int[], and the void return must match set_StartEnd for
                    // the lookup to succeed.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.FinderPattern), null, "set_StartEnd", typeof(void), new global::System.Type[] {
                        typeof(System.Int32[])});
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.FinderPattern, System.Int32> ValueGet {
                // Every read of Value on any FinderPattern goes to this delegate while it is
                // registered.
                [ShimMethod("get_Value", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.FinderPattern), null, "get_Value", typeof(System.Int32), new global::System.Type[0]);
                }
            }

            /// <summary>Method shim.</summary>
            /// <value>Fake delegate type.</value>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.FinderPattern, System.Int32> ValueSetInt32 {
                [ShimMethod("set_Value", 36)]
                set {
                    // This is the all-instances form of the non-public Value setter: null
                    // instance, with the FinderPattern and the int as the delegate's arguments.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.FinderPattern), null, "set_Value", typeof(void), new global::System.Type[] {
                        typeof(System.Int32)});
                }
            }
        }
    }
}
