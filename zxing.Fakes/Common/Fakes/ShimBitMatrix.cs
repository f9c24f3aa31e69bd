/*
 * Lets tests running under the Microsoft Fakes shim runtime swap the behaviour of ZXing's
 * BitMatrix members, including its constructors, property getters, indexer and pixel operations,
 * for test-supplied delegates. Each setter forwards its delegate to ShimRuntime together with the
 * target type, the exact member name, the return type and the parameter types, and those last
 * three pick out one overload. Instance-level setters pass base.Instance, so the detour is tied to
 * the one BitMatrix this shim wraps. The static constructor setters and every setter in
 * AllInstances pass null, so their detours cover every BitMatrix. The static Behavior property
 * decides what members without an explicit delegate do for the whole type, and all of these
 * detours only take effect inside an active ShimsContext.
 */
namespace ZXing.Common.Fakes {
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Drawing;
    using System.Linq.Expressions;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Security.AccessControl;


    /// <summary>Fake de ZXing.Common.BitMatrix</summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(BitMatrix))]
    [DebuggerDisplay("Shim de BitMatrix")]
    [DebuggerNonUserCode()]
    public class ShimBitMatrix : ShimBase<BitMatrix> {
        
        /// <summary>
        /// Initializes a new instance of [ZXing.Common.BitMatrix] Shim class.
        ///  </summary>
        public ShimBitMatrix() { }


        /// <summary>
        /// Binds the shim to an existing BitMatrix, and base.Instance then names that object in
        /// every per-instance setter below. Detours registered through this shim only reach calls
        /// made on that object; other BitMatrix objects keep running the real code unless an
        /// AllInstances or constructor shim applies to them.
        /// </summary>
        public ShimBitMatrix(BitMatrix instance) : 
                base(instance) {
        }
        
        /// <summary>
        /// Sets the exhibit behavior as current
        /// </summary>
        public static void BehaveAsCurrent() {
            // Attaches the CurrentProxy behaviour to the whole BitMatrix type. Any member left
            // without a delegate then defers to whichever ShimBehaviors.Current is in force at the
            // time of the call, not the one in force when this ran.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets the exhibit behavior as not implemented
        /// </summary>
        public static void BehaveAsNotImplemented() {
            // With the NotImplemented behaviour attached to the type, calling any BitMatrix member
            // that has no delegate of its own throws. A test that does this will notice a member
            // it forgot to stub instead of silently getting the real result.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Gets or sets the shim behavior.</summary>
        public static IShimBehavior Behavior {
            // The property only has a setter. The value is attached to typeof(BitMatrix) itself
            // and not to the wrapped instance, so one assignment changes the fallback for every
            // BitMatrix in the current context.
            set { 
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(BitMatrix), value);
            }
        }


        /// <summary>
        /// The test writes this delegate without any receiver parameter. Uncurrify adapts it to the
        /// Func&lt;BitMatrix, object&gt; shape the runtime calls, in which the receiver comes first
        /// and is then dropped, so the lambda has to capture any state it needs itself.
        /// </summary>
        public FakesDelegates.Func<object> Clone {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Clone", BindingFlags.Instance | BindingFlags.Public)]
            set {
                // The empty Type array and the object return type select the parameterless Clone.
                // The string must match the member name exactly, because lookup is by name.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, object>(), typeof(BitMatrix), base.Instance, "Clone", typeof(object), new Type[0]);

            }
        }

        /// <summary>
        /// Constructor shims are static and register with a null instance, because no object exists
        /// yet to bind to. The delegate receives the BitMatrix under construction as its first
        /// argument, followed by the single int, and from then on it runs in place of the real
        /// constructor body for every object built through this overload.
        /// </summary>
        public static FakesDelegates.Action<ZXing.Common.BitMatrix, int> ConstructorInt32 {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set {
                // Constructors are registered under the name ".ctor" with typeof(void) as the
                // return type. The parameter list { int } keeps this detour apart from the two-int
                // and four-argument constructors.
                ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, ".ctor", typeof(void), new Type[] { typeof(int) });
            }
        }


        /// <summary>
        /// Separate from the single-int overload only by its parameter list { int, int }. A call
        /// new BitMatrix(3, 5), for example, reaches this delegate as (obj, 3, 5).
        /// </summary>
        public static FakesDelegates.Action<ZXing.Common.BitMatrix, int, int> ConstructorInt32Int32 {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, ".ctor", typeof(void), new Type[] { typeof(int), typeof(int) });
            }
        }


        /// <summary>
        /// This overload is not public, which is why the attribute carries BindingFlags.NonPublic
        /// and the setter registers through SetShimNonPublicInstance. Using the public registration
        /// call with the same signature would not find this constructor.
        /// </summary>
        public static FakesDelegates.Action<ZXing.Common.BitMatrix, int, int, int, int[]> ConstructorInt32Int32Int32Int32Array {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value, typeof(BitMatrix), null, ".ctor", typeof(void), new Type[] { typeof(int), typeof(int), typeof(int), typeof(int[]) });
            }
        }


        /// <summary>
        /// Property getters are matched through their accessor method name, here get_Dimension.
        /// Setting this delegate changes only what the Dimension getter reports, not any stored
        /// state of the wrapped object.
        /// </summary>
        public FakesDelegates.Func<int> DimensionGet {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Dimension", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int>(), typeof(BitMatrix), base.Instance, "get_Dimension", typeof(int), new Type[0]);

            }
        }

        /// <summary>
        /// The parameter list { object } matches the Equals override that takes an object. Passing
        /// the object type rather than BitMatrix matters, because the runtime resolves the overload
        /// by these exact parameter types.
        /// </summary>
        public FakesDelegates.Func<object, bool> EqualsObject {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Equals", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, object, bool>(), typeof(BitMatrix), base.Instance, "Equals", typeof(bool), new Type[] { typeof(object) });

            }
        }

        public FakesDelegates.Func<int> GetHashCode {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("GetHashCode", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int>(), typeof(BitMatrix), base.Instance, "GetHashCode", typeof(int), new Type[0]);

            }
        }

        /// <summary>
        /// Once this is set, Height on the wrapped instance returns whatever the delegate returns.
        /// Code that sizes loops from Height will follow that value, not the real row count.
        /// </summary>
        public FakesDelegates.Func<int> HeightGet {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Height", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int>(), typeof(BitMatrix), base.Instance, "get_Height", typeof(int), new Type[0]);

            }
        }

        /// <summary>
        /// The two-argument indexer is reached through its get_Item accessor with the parameter
        /// list { int, int }. The delegate gets the two indices in the order the caller passed them
        /// and its bool becomes the value read.
        /// </summary>
        public FakesDelegates.Func<int, int, bool> ItemGetInt32Int32 {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Item", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int, int, bool>(), typeof(BitMatrix), base.Instance, "get_Item", typeof(bool), new Type[] { typeof(int), typeof(int) });

            }
        }

        /// <summary>
        /// For the indexer setter, the assigned value comes after the indices, so the parameter
        /// list is { int, int, bool } and the return type is void. A call m[2, 4] = true reaches
        /// the delegate as (2, 4, true).
        /// </summary>
        public FakesDelegates.Action<int, int, bool> ItemSetInt32Int32Boolean {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Item", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int, int, bool>(), typeof(BitMatrix), base.Instance, "set_Item", typeof(void), new Type[] { typeof(int), typeof(int), typeof(bool) });

            }
        }

        /// <summary>
        /// The parameterless ToBitmap. It has the same name and return type as the overload below,
        /// so only the empty Type array tells the runtime which one to detour.
        /// </summary>
        public FakesDelegates.Func<Bitmap> ToBitmap {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToBitmap", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, Bitmap>(), typeof(BitMatrix), base.Instance, "ToBitmap", typeof(Bitmap), new Type[0]);

            }
        }

        /// <summary>
        /// Matches the ToBitmap overload that takes a BarcodeFormat and a string, in that order.
        /// Shimming the parameterless overload has no effect on this one, and the reverse also
        /// holds.
        /// </summary>
        public FakesDelegates.Func<ZXing.BarcodeFormat, string, Bitmap> ToBitmapBarcodeFormatString {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToBitmap", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, ZXing.BarcodeFormat, string, Bitmap>(), typeof(BitMatrix), base.Instance, "ToBitmap", typeof(Bitmap), new Type[] { typeof(ZXing.BarcodeFormat), typeof(string) });

            }
        }

        public FakesDelegates.Func<string> ToString {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, string>(), typeof(BitMatrix), base.Instance, "ToString", typeof(string), new Type[0]);

            }
        }

        /// <summary>
        /// Paired with HeightGet, this lets a test report any width for the wrapped matrix without
        /// allocating one of that size.
        /// </summary>
        public FakesDelegates.Func<int> WidthGet {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Width", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int>(), typeof(BitMatrix), base.Instance, "get_Width", typeof(int), new Type[0]);

            }
        }

        /// <summary>
        /// The lowercase name is passed exactly as the member is spelled. Uncurrify turns the
        /// receiver-less Action into Action&lt;BitMatrix&gt; for the runtime.
        /// </summary>
        public FakesDelegates.Action clear {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("clear", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix>(), typeof(BitMatrix), base.Instance, "clear", typeof(void), new Type[0]);

            }
        }

        /// <summary>
        /// The two ints reach the delegate in the same order the caller passed them to flip.
        /// </summary>
        public FakesDelegates.Action<int, int> flipInt32Int32 {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("flip", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int, int>(), typeof(BitMatrix), base.Instance, "flip", typeof(void), new Type[] { typeof(int), typeof(int) });

            }
        }

        /// <summary>
        /// The delegate supplies the whole int[] result. Callers receive that array reference as
        /// is, so a test can hand back any length or contents it wants to exercise.
        /// </summary>
        public FakesDelegates.Func<int[]> getBottomRightOnBit {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getBottomRightOnBit", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int[]>(), typeof(BitMatrix), base.Instance, "getBottomRightOnBit", typeof(int[]), new Type[0]);

            }
        }

        public FakesDelegates.Func<int[]> getEnclosingRectangle {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getEnclosingRectangle", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int[]>(), typeof(BitMatrix), base.Instance, "getEnclosingRectangle", typeof(int[]), new Type[0]);

            }
        }

        /// <summary>
        /// The delegate receives the row index and the BitArray argument and must return the
        /// BitArray the caller will use. It decides alone whether that is the array passed in or
        /// another one.
        /// </summary>
        public FakesDelegates.Func<int, BitArray, BitArray> getRowInt32BitArray {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getRow", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int, BitArray, BitArray>(), typeof(BitMatrix), base.Instance, "getRow", typeof(BitArray), new Type[] { typeof(int), typeof(BitArray) });

            }
        }

        public FakesDelegates.Func<int[]> getTopLeftOnBit {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getTopLeftOnBit", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int[]>(), typeof(BitMatrix), base.Instance, "getTopLeftOnBit", typeof(int[]), new Type[0]);

            }
        }

        /// <summary>
        /// A parameterless void operation, so the Type array is empty and the return type is
        /// typeof(void).
        /// </summary>
        public FakesDelegates.Action rotate180 {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("rotate180", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix>(), typeof(BitMatrix), base.Instance, "rotate180", typeof(void), new Type[0]);

            }
        }

        /// <summary>
        /// All four int arguments reach the delegate in the caller's order. The shape { int, int,
        /// int, int } is what the runtime matches on.
        /// </summary>
        public FakesDelegates.Action<int, int, int, int> setRegionInt32Int32Int32Int32 {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("setRegion", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int, int, int, int>(), typeof(BitMatrix), base.Instance, "setRegion", typeof(void), new Type[] { typeof(int), typeof(int), typeof(int), typeof(int) });

            }
        }

        /// <summary>
        /// Matches setRow(int, BitArray) returning void. It is the write-side counterpart of
        /// getRowInt32BitArray.
        /// </summary>
        public FakesDelegates.Action<int, BitArray> setRowInt32BitArray {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("setRow", BindingFlags.Instance | BindingFlags.Public)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<ZXing.Common.BitMatrix, int, BitArray>(), typeof(BitMatrix), base.Instance, "setRow", typeof(void), new Type[] { typeof(int), typeof(BitArray) });

            }
        }

        /// <summary>
        /// Type-wide detours for instance members. Every setter here passes null as the instance,
        /// so the delegate runs for any BitMatrix. The delegate types already take the BitMatrix as
        /// their first parameter, so no Uncurrify step is needed, and the delegate can tell objects
        /// apart by that argument.
        /// </summary>
        public static class AllInstances {

            /// <summary>
            /// The receiver that is passed in is the object on which Clone was called. The delegate
            /// can read from it to build the value it returns.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.BitMatrix, object> Clone {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Clone", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "Clone", typeof(object), new Type[0]);
                }
            }

            public static FakesDelegates.Func<ZXing.Common.BitMatrix, int> DimensionGet {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Dimension", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "get_Dimension", typeof(int), new Type[0]);
                }
            }

            /// <summary>
            /// Receives both the receiver and the compared object. This allows equality to be
            /// redefined for every BitMatrix at once, for example to make any two matrices compare
            /// equal.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.BitMatrix, object, bool> EqualsObject {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Equals", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "Equals", typeof(bool), new Type[] { typeof(object) });
                }
            }

            /// <summary>
            /// Registers under "GetHashCode" with no parameters. The runtime ignores the property
            /// name and looks only at the member name string and the types passed with it.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.BitMatrix, int> GetHashCode01 {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("GetHashCode", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "GetHashCode", typeof(int), new Type[0]);
                }
            }

            public static FakesDelegates.Func<ZXing.Common.BitMatrix, int> HeightGet {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Height", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "get_Height", typeof(int), new Type[0]);
                }
            }

            /// <summary>
            /// The first argument is the matrix being indexed and the next two are the indices. A
            /// read m[1, 2] on any BitMatrix reaches the delegate as (m, 1, 2).
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.BitMatrix, int, int, bool> ItemGetInt32Int32 {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Item", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "get_Item", typeof(bool), new Type[] { typeof(int), typeof(int) });
                }
            }

            /// <summary>
            /// The value being stored comes last, after the receiver and both indices. That matches
            /// the { int, int, bool } parameter list registered for the setter.
            /// </summary>
            public static FakesDelegates.Action<ZXing.Common.BitMatrix, int, int, bool> ItemSetInt32Int32Boolean {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Item", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "set_Item", typeof(void), new Type[] { typeof(int), typeof(int), typeof(bool) });
                }
            }

            public static FakesDelegates.Func<ZXing.Common.BitMatrix, Bitmap> ToBitmap {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToBitmap", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "ToBitmap", typeof(Bitmap), new Type[0]);
                }
            }

            /// <summary>
            /// For every BitMatrix, this replaces only the ToBitmap overload that takes a
            /// BarcodeFormat and a string. The parameterless ToBitmap stays on its own detour or
            /// keeps its real behaviour.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.BitMatrix, ZXing.BarcodeFormat, string, Bitmap> ToBitmapBarcodeFormatString {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToBitmap", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "ToBitmap", typeof(Bitmap), new Type[] { typeof(ZXing.BarcodeFormat), typeof(string) });
                }
            }

            /// <summary>
            /// Registers under "ToString" with no parameters. It applies to calls made on every
            /// BitMatrix.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.BitMatrix, string> ToString01 {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "ToString", typeof(string), new Type[0]);
                }
            }

            public static FakesDelegates.Func<ZXing.Common.BitMatrix, int> WidthGet {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Width", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "get_Width", typeof(int), new Type[0]);
                }
            }

            /// <summary>
            /// A delegate that does nothing turns clear into a no-op for all matrices. Contents set
            /// earlier through the real code then survive calls to clear.
            /// </summary>
            public static FakesDelegates.Action<ZXing.Common.BitMatrix> clear {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("clear", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "clear", typeof(void), new Type[0]);
                }
            }

            public static FakesDelegates.Action<ZXing.Common.BitMatrix, int, int> flipInt32Int32 {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("flip", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "flip", typeof(void), new Type[] { typeof(int), typeof(int) });
                }
            }

            /// <summary>
            /// Paired with getTopLeftOnBit, this lets a test place the found corners anywhere for
            /// every matrix without setting any bits.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.BitMatrix, int[]> getBottomRightOnBit {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getBottomRightOnBit", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "getBottomRightOnBit", typeof(int[]), new Type[0]);
                }
            }

            public static FakesDelegates.Func<ZXing.Common.BitMatrix, int[]> getEnclosingRectangle {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getEnclosingRectangle", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "getEnclosingRectangle", typeof(int[]), new Type[0]);
                }
            }

            /// <summary>
            /// The runtime passes the receiver, the row index and the BitArray argument, in that
            /// order. The BitArray the delegate returns is what the caller receives.
            /// </summary>
            public static FakesDelegates.Func<ZXing.Common.BitMatrix, int, BitArray, BitArray> getRowInt32BitArray {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getRow", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "getRow", typeof(BitArray), new Type[] { typeof(int), typeof(BitArray) });
                }
            }

            public static FakesDelegates.Func<ZXing.Common.BitMatrix, int[]> getTopLeftOnBit {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getTopLeftOnBit", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "getTopLeftOnBit", typeof(int[]), new Type[0]);
                }
            }

            /// <summary>
            /// Applies to every BitMatrix. The delegate gets the matrix to rotate and whatever it
            /// changes on that object stays changed.
            /// </summary>
            public static FakesDelegates.Action<ZXing.Common.BitMatrix> rotate180 {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("rotate180", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "rotate180", typeof(void), new Type[0]);
                }
            }

            public static FakesDelegates.Action<ZXing.Common.BitMatrix, int, int, int, int> setRegionInt32Int32Int32Int32 {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("setRegion", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "setRegion", typeof(void), new Type[] { typeof(int), typeof(int), typeof(int), typeof(int) });
                }
            }

            /// <summary>
            /// The last of the type-wide detours. Its signature { int, BitArray } with a void
            /// return mirrors the per-instance setRowInt32BitArray above.
            /// </summary>
            public static FakesDelegates.Action<ZXing.Common.BitMatrix, int, BitArray> setRowInt32BitArray {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("setRow", BindingFlags.Instance | BindingFlags.Public)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(BitMatrix), null, "setRow", typeof(void), new Type[] { typeof(int), typeof(BitArray) });
                }
            }
        }
    }
}
