/*
 * Lets a test replace methods of ZXing's PerspectiveTransform with delegates it supplies. Each
 * write-only property hands its delegate to ShimRuntime with the target method's name, return type
 * and exact parameter types, which is how overloads such as the two transformPoints methods are
 * told apart. Properties on a ShimPerspectiveTransform built around one object pass that object as
 * Instance and first adapt the delegate with Uncurrify, so they affect only that object. The
 * AllInstances counterparts already take the receiver and pass null, reaching every instance.
 * Behavior, BehaveAsCurrent and BehaveAsNotImplemented choose, through ShimBehaviors.AttachToType,
 * what the type does for members with no delegate.
 */
namespace ZXing.Common.Fakes {
    using global::Microsoft.QualityTools.Testing.Fakes;
    using global::Microsoft.QualityTools.Testing.Fakes.Shims;
    using global::System;
    using global::System.Collections.Generic;
    using global::System.Linq;
    using global::System.Text;
    using global::System.Threading.Tasks;
    
    
    /// <summary>
    /// Shim de PerspectiveTransform
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de PerspectiveTransform")]
    [ShimClassAttribute(typeof(ZXing.Common.PerspectiveTransform))]
    public class ShimPerspectiveTransform : ShimBase<ZXing.Common.PerspectiveTransform> {
        
        /// <summary>
        /// Constructor ParameterLess que acepta la clase <see cref="ZXing.Common.PerspectiveTransform" />.
        /// </summary>
        public ShimPerspectiveTransform() {
        }
        
        /// <summary>
        /// Constructor que toma la clase <see cref="ZXing.Common.PerspectiveTransform" /> como su argumento del tipo <see cref="T:ZXing.Common.PerspectiveTransform" />.
        /// </summary>
        public ShimPerspectiveTransform(ZXing.Common.PerspectiveTransform instance) : 
                base(instance) {
        }
        
        /// <summary>
        /// Configurar el shim para <see cref="P:ZXing.Common.PerspectiveTransform.Constructor" /> para usar la implementación predeterminada actual.
        /// </summary>
        public static void BehaveAsCurrent() {
            // Goes through the Behavior setter, so CurrentProxy is attached to the whole
            // PerspectiveTransform type and not to the object this shim wraps.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Configura el shim para <see cref="P:ZXing.Common.PerspectiveTransform.Constructor" /> que no se ha implementado.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            // Same path as BehaveAsCurrent, but it attaches NotImplemented as the behavior for
            // members that have no delegate of their own.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Comportamiento shim usado cuando no hay ningún comportamiento establecido para <see cref="T:ZXing.Common.PerspectiveTransform" />.
        /// </summary>
        public static IShimBehavior Behavior {
            // Write-only: ShimBehaviors stores the behavior against the type, and it cannot be
            // read back through this property.
            set {
                ShimBehaviors.AttachToType(typeof(ZXing.Common.PerspectiveTransform), value);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.ConstructorSingleSingleSingleSingleSingleSingleSingleSingleSingle" />.
        /// </summary>
        public static FakesDelegates.Action<ZXing.Common.PerspectiveTransform, float, float, float, float, float, float, float, float, float> ConstructorSingleSingleSingleSingleSingleSingleSingleSingleSingle {
            [ShimMethod(".ctor", 36)]
            set {
                // The delegate receives the object under construction first, then the nine float
                // arguments in order. The Type array lists nine System.Single entries, so only the
                // constructor with exactly that signature is redirected. Null is passed for the
                // instance because no object exists yet to target, so the replacement runs for
                // every PerspectiveTransform built through this constructor.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.Common.PerspectiveTransform), null, ".ctor", typeof(void), new System.Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.buildAdjoint" />.
        /// </summary>
        public FakesDelegates.Func<ZXing.Common.PerspectiveTransform> buildAdjoint {
            [ShimMethod("buildAdjoint", 36)]
            set {
                // The value takes no parameters and returns the adjoint. Uncurrify, typed with
                // PerspectiveTransform twice, turns it into a function of the receiver, and
                // passing Instance limits the replacement to the wrapped object.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<ZXing.Common.PerspectiveTransform, ZXing.Common.PerspectiveTransform>(), typeof(ZXing.Common.PerspectiveTransform), Instance, "buildAdjoint", typeof(ZXing.Common.PerspectiveTransform), new System.Type[0]);
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.quadrilateralToQuadrilateralSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingle" />.
        /// </summary>
        public static FakesDelegates.Func<float, float, float, float, float, float, float, float, float, float, float, float, float, float, float, float, ZXing.Common.PerspectiveTransform> quadrilateralToQuadrilateralSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingleSingle {
            [ShimMethod("quadrilateralToQuadrilateral", 24)]
            set {
                // This member is static and public, so no instance and no Uncurrify are involved.
                // The sixteen System.Single entries must match the delegate's sixteen float
                // parameters, which the replacement receives in the order the caller passed them.
                ShimRuntime.SetShimPublicStatic(value, typeof(ZXing.Common.PerspectiveTransform), "quadrilateralToQuadrilateral", typeof(ZXing.Common.PerspectiveTransform), new System.Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.quadrilateralToSquareSingleSingleSingleSingleSingleSingleSingleSingle" />.
        /// </summary>
        public static FakesDelegates.Func<float, float, float, float, float, float, float, float, ZXing.Common.PerspectiveTransform> quadrilateralToSquareSingleSingleSingleSingleSingleSingleSingleSingle {
            [ShimMethod("quadrilateralToSquare", 24)]
            set {
                // This takes eight floats, the same parameter list and return type as
                // squareToQuadrilateral below, so only the method name string tells the two
                // registrations apart.
                ShimRuntime.SetShimPublicStatic(value, typeof(ZXing.Common.PerspectiveTransform), "quadrilateralToSquare", typeof(ZXing.Common.PerspectiveTransform), new System.Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.squareToQuadrilateralSingleSingleSingleSingleSingleSingleSingleSingle" />.
        /// </summary>
        public static FakesDelegates.Func<float, float, float, float, float, float, float, float, ZXing.Common.PerspectiveTransform> squareToQuadrilateralSingleSingleSingleSingleSingleSingleSingleSingle {
            [ShimMethod("squareToQuadrilateral", 24)]
            set {
                // Mirrors quadrilateralToSquare: it has the same eight-float signature and is
                // distinguished only by the name squareToQuadrilateral.
                ShimRuntime.SetShimPublicStatic(value, typeof(ZXing.Common.PerspectiveTransform), "squareToQuadrilateral", typeof(ZXing.Common.PerspectiveTransform), new System.Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Single) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.timesPerspectiveTransform" />.
        /// </summary>
        public FakesDelegates.Func<ZXing.Common.PerspectiveTransform, ZXing.Common.PerspectiveTransform> timesPerspectiveTransform {
            [ShimMethod("times", 36)]
            set {
                // The value takes only the other transform. After Uncurrify it takes the receiver
                // and then that argument, matching the three type arguments given, and its result
                // replaces what times returns on the wrapped object.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<ZXing.Common.PerspectiveTransform, ZXing.Common.PerspectiveTransform, ZXing.Common.PerspectiveTransform>(), typeof(ZXing.Common.PerspectiveTransform), Instance, "times", typeof(ZXing.Common.PerspectiveTransform), new System.Type[] { typeof(ZXing.Common.PerspectiveTransform) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.transformPointsSingleArray" />.
        /// </summary>
        public FakesDelegates.Action<float[]> transformPointsSingleArray {
            [ShimMethod("transformPoints", 20)]
            set {
                // This is the single-array overload. The Type array holding one System.Single[]
                // keeps this registration off the two-array overload below, although both use the
                // name transformPoints and return void.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.PerspectiveTransform, float[]>(), typeof(ZXing.Common.PerspectiveTransform), Instance, "transformPoints", typeof(void), new System.Type[] { typeof(System.Single[]) });
            }
        }
        
        /// <summary>
        /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.transformPointsSingleArraySingleArray" />.
        /// </summary>
        public FakesDelegates.Action<float[], float[]> transformPointsSingleArraySingleArray {
            [ShimMethod("transformPoints", 20)]
            set {
                // Two-array overload: the delegate receives both float arrays in order and, being
                // an Action, returns nothing.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.PerspectiveTransform, float[], float[]>(), typeof(ZXing.Common.PerspectiveTransform), Instance, "transformPoints", typeof(void), new System.Type[] { typeof(System.Single[]), typeof(System.Single[]) });
            }
        }
        
        /// <summary>
        /// Proporciona acceso a métodos shim de todas las instancias de la clase de destino.
        /// </summary>
        public static class AllInstances {
            
            /// <summary>
            /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.buildAdjoint" />.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.PerspectiveTransform, ZXing.Common.PerspectiveTransform> buildAdjoint {
                [ShimMethod("buildAdjoint", 36)]
                set {
                    // Unlike the per-object buildAdjoint, this delegate already takes the receiver
                    // as its first parameter, so it is passed as is, with null for the instance,
                    // and applies to every PerspectiveTransform.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.Common.PerspectiveTransform), null, "buildAdjoint", typeof(ZXing.Common.PerspectiveTransform), new System.Type[0]);
                }
            }
            
            /// <summary>
            /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.timesPerspectiveTransform" />.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.PerspectiveTransform, ZXing.Common.PerspectiveTransform, ZXing.Common.PerspectiveTransform> timesPerspectiveTransform {
                [ShimMethod("times", 36)]
                set {
                    // The replacement sees the receiver, then the other transform, and returns the
                    // result, in the order of the Func type arguments.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.Common.PerspectiveTransform), null, "times", typeof(ZXing.Common.PerspectiveTransform), new System.Type[] { typeof(ZXing.Common.PerspectiveTransform) });
                }
            }
            
            /// <summary>
            /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.transformPointsSingleArray" />.
            /// </summary>
            public static FakesDelegates.Action<ZXing.Common.PerspectiveTransform, float[]> transformPointsSingleArray {
                [ShimMethod("transformPoints", 20)]
                set {
                    // Shares the name transformPoints with the property below; the one-element
                    // Type array selects the single-array overload for all instances.
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Common.PerspectiveTransform), null, "transformPoints", typeof(void), new System.Type[] { typeof(System.Single[]) });
                }
            }
            
            /// <summary>
            /// Obtiene o establece la implementación de <see cref="P:ZXing.Common.PerspectiveTransform.transformPointsSingleArraySingleArray" />.
            /// </summary>
            public static FakesDelegates.Action<ZXing.Common.PerspectiveTransform, float[], float[]> transformPointsSingleArraySingleArray {
                [ShimMethod("transformPoints", 20)]
                set {
                    // Selects the two-array overload for all instances; the delegate sees the
                    // receiver followed by both arrays.
                    ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.Common.PerspectiveTransform), null, "transformPoints", typeof(void), new System.Type[] { typeof(System.Single[]), typeof(System.Single[]) });
                }
            }
        }
    }
}
