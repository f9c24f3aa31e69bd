/*
 * Lets tests replace BarcodeMetadata's constructor and its property accessors with delegates. Each
 * write-only property hands its delegate to ShimRuntime along with the target type, the accessor
 * name, the accessor's return and parameter types, and either one bound instance or null. The
 * members on ShimBarcodeMetadata itself bind to the object held by the base class. The nested
 * AllInstances class registers the same accessors with a null instance, so the detour reaches
 * every BarcodeMetadata. Behavior sets what happens for accessors that no delegate covers, and, as
 * with any Microsoft Fakes shim, the detours act only inside an active ShimsContext.
 */
namespace ZXing.PDF417.Internal.Fakes
{
    using ZXing.PDF417.Internal;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System.Diagnostics;
    using System.Reflection;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>
    ///  Función auxiliar de falsificaciones para BarcodeMetadata
    /// </summary>
    [ShimClass(typeof(global::ZXing.PDF417.Internal.BarcodeMetadata))]
    [DebuggerDisplay("Shim de BarcodeMetadata")]
    [DebuggerNonUserCode]
    public class ShimBarcodeMetadata : ShimBase<BarcodeMetadata>
    {
        /// <summary>
        /// Uses the parameterless ShimBase constructor, so the per-instance properties below bind
        /// to whatever object the base class exposes as Instance.
        /// </summary>
        public ShimBarcodeMetadata()
            : base()
        {
            return;
        }
        
        /// <summary>
        /// Wraps an existing BarcodeMetadata, and every per-instance property then passes this
        /// object to ShimRuntime, so only calls made on it are redirected.
        /// </summary>
        public ShimBarcodeMetadata(BarcodeMetadata instance)
            : base(instance)
        {
            return;
        }
        
        /// <summary>
        /// Asigna el comportamiento ShimBehaviors.CurrentProxy a todos los métodos del tipo con shim.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy sends accessors that have no delegate assigned to the real
            // BarcodeMetadata code, so a test can detour one property and leave the others
            // working.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Asigna el comportamiento ShimBehaviors.NotImplemented a todos los métodos del tipo con shim.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, calling an accessor of the type that has no delegate assigned
            // throws instead of running, which surfaces calls a test did not expect.
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Write-only, and attached to the BarcodeMetadata type as a whole, so the fallback covers
        /// every object of the type and not just Instance.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), value);
            }
        }
        
        /// <summary>
        /// Obtener el ColumnCount de ShimBarcodeMetadata.Instance
        /// </summary>
        public FakesDelegates.Func<int> ColumnCountGet
        {
            [ShimMethod("get_ColumnCount", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Uncurrify turns the parameterless delegate into one that takes the
                // BarcodeMetadata as first argument and ignores it, so () => 3 behaves as (m) =>
                // 3. Because this.Instance is passed, only reads of that object's ColumnCount
                // return 3. The trailing typeof(int) is the accessor's return type.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "get_ColumnCount", typeof(int));
            }
        }
        
        /// <summary>
        /// Fija el ColumnCount en ShimBarcodeMetadata.Instance
        /// </summary>
        public FakesDelegates.Action<int> ColumnCountSetInt32
        {
            // The binding flags must fit the accessor's visibility, so this setter is looked up as
            // non-public while the matching getter is looked up as public.
            [ShimMethod("set_ColumnCount", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // The types after the name are the return type void and then the single int
                // parameter, so the delegate receives the value being assigned; Uncurrify again
                // hides the instance argument from the test's Action<int>.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "set_ColumnCount", typeof(void), typeof(int));
            }
        }
        
        /// <summary>
        /// Intercepta la construcción de instancias de tipo: BarcodeMetadata
        /// </summary>
        public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32, System.Int32, System.Int32, System.Int32> ConstructorInt32Int32Int32Int32
        {
            // Constructors are instance members, so the flags say Instance even though this
            // property is static.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The null instance makes the detour apply to every construction. The delegate
                // receives the new object followed by the four int arguments in call order, and it
                // runs instead of the real constructor body, so any field that body would set
                // keeps its default unless the delegate sets it.
                ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, ".ctor", typeof(void), typeof(int), typeof(int), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Obtener el ErrorCorrectionLevel de ShimBarcodeMetadata.Instance
        /// </summary>
        public FakesDelegates.Func<int> ErrorCorrectionLevelGet
        {
            [ShimMethod("get_ErrorCorrectionLevel", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Example: assigning () => 0 makes ErrorCorrectionLevel read as 0 on Instance
                // only, while other BarcodeMetadata objects still run their own getter or the
                // Behavior fallback.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "get_ErrorCorrectionLevel", typeof(int));
            }
        }
        
        /// <summary>
        /// Fija el ErrorCorrectionLevel en ShimBarcodeMetadata.Instance
        /// </summary>
        public FakesDelegates.Action<int> ErrorCorrectionLevelSetInt32
        {
            [ShimMethod("set_ErrorCorrectionLevel", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // A delegate such as v => { } swallows assignments to ErrorCorrectionLevel on
                // Instance, so later reads return whatever the getter yields without that write.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "set_ErrorCorrectionLevel", typeof(void), typeof(int));
            }
        }
        
        /// <summary>
        /// Obtener el RowCountLower de ShimBarcodeMetadata.Instance
        /// </summary>
        public FakesDelegates.Func<int> RowCountLowerGet
        {
            [ShimMethod("get_RowCountLower", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Only the getter of RowCountLower on Instance is replaced, and assignments still
                // reach the real setter unless RowCountLowerSetInt32 is also assigned.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "get_RowCountLower", typeof(int));
            }
        }
        
        /// <summary>
        /// Fija el RowCountLower en ShimBarcodeMetadata.Instance
        /// </summary>
        public FakesDelegates.Action<int> RowCountLowerSetInt32
        {
            [ShimMethod("set_RowCountLower", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // The int handed to the delegate is the value the code under test tried to store
                // in RowCountLower.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "set_RowCountLower", typeof(void), typeof(int));
            }
        }
        
        /// <summary>
        /// Fija el RowCount en ShimBarcodeMetadata.Instance
        /// </summary>
        public FakesDelegates.Action<int> RowCountSetInt32
        {
            [ShimMethod("set_RowCount", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // This replaces only the RowCount setter; the getter is detoured separately
                // through RowCountGet.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "set_RowCount", typeof(void), typeof(int));
            }
        }
        
        public FakesDelegates.Func<int> RowCountUpperGet
        {
            [ShimMethod("get_RowCountUpper", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Registered with this.Instance, so reads of RowCountUpper on any other object are
                // unaffected.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "get_RowCountUpper", typeof(int));
            }
        }
        
        public FakesDelegates.Action<int> RowCountUpperSetInt32
        {
            [ShimMethod("set_RowCountUpper", BindingFlags.Instance | BindingFlags.NonPublic)]
            set
            {
                // Takes void as the return type and one int parameter, matching the set accessor's
                // signature, and it is bound to Instance.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "set_RowCountUpper", typeof(void), typeof(int));
            }
        }
        
        public FakesDelegates.Func<int> RowCountGet
        {
            [ShimMethod("get_RowCount", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // If RowCountSetInt32 is detoured alone, this getter keeps running its normal
                // code, so a test that needs both reads and writes faked assigns both properties.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeMetadata, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), this.Instance, "get_RowCount", typeof(int));
            }
        }
        
        /// <summary>
        /// Define shims para todas las instancias de BarcodeMetadata
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Obtener el ColumnCount de todas las instancias de BarcodeMetadata didas afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Func<BarcodeMetadata, int> ColumnCountGet
            {
                // Unlike the per-instance version, this delegate already takes the BarcodeMetadata
                // as its first argument, so no Uncurrify is needed and the delegate can inspect
                // the object it was called on.
                [ShimMethod("get_ColumnCount", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The null instance registers the detour for every object at once; for
                    // example, (m) => 30 makes each BarcodeMetadata report 30 for ColumnCount.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "get_ColumnCount", typeof(int));
                }
            }
            
            /// <summary>
            /// Fija el ColumnCount en todas las instancias de BarcodeMetadata didas afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Action<BarcodeMetadata, int> ColumnCountSetInt32
            {
                [ShimMethod("set_ColumnCount", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // The delegate receives the target object and the assigned value, in that
                    // order, for every instance.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "set_ColumnCount", typeof(void), typeof(int));
                }
            }
            
            /// <summary>
            /// Obtener el ErrorCorrectionLevel de todas las instancias de BarcodeMetadata didas afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Func<BarcodeMetadata, int> ErrorCorrectionLevelGet
            {
                [ShimMethod("get_ErrorCorrectionLevel", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Registered with a null instance, so every BarcodeMetadata reports whatever
                    // the delegate returns for ErrorCorrectionLevel.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "get_ErrorCorrectionLevel", typeof(int));
                }
            }
            
            /// <summary>
            /// Fija el ErrorCorrectionLevel en todas las instancias de BarcodeMetadata didas afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Action<BarcodeMetadata, int> ErrorCorrectionLevelSetInt32
            {
                [ShimMethod("set_ErrorCorrectionLevel", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // The void return and single int parameter identify the set accessor, and the
                    // null instance extends the detour to all objects.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "set_ErrorCorrectionLevel", typeof(void), typeof(int));
                }
            }
            
            /// <summary>
            /// Obtener el RowCountLower de todas las instancias de BarcodeMetadata didas afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Func<BarcodeMetadata, int> RowCountLowerGet
            {
                [ShimMethod("get_RowCountLower", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Every read of RowCountLower, on any instance, goes to the delegate.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "get_RowCountLower", typeof(int));
                }
            }
            
            /// <summary>
            /// Fija el RowCountLower en todas las instancias de BarcodeMetadata didas afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Action<BarcodeMetadata, int> RowCountLowerSetInt32
            {
                [ShimMethod("set_RowCountLower", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // As with the other AllInstances setters, the flags are non-public to fit the
                    // set accessor's visibility.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "set_RowCountLower", typeof(void), typeof(int));
                }
            }
            
            /// <summary>
            /// Fija el RowCount en todas las instancias de BarcodeMetadata afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Action<BarcodeMetadata, int> RowCountSetInt32
            {
                [ShimMethod("set_RowCount", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // Replaces the RowCount setter for all instances, and the getter stays real
                    // unless RowCountGet below is assigned too.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "set_RowCount", typeof(void), typeof(int));
                }
            }
            
            public static FakesDelegates.Func<BarcodeMetadata, int> RowCountUpperGet
            {
                [ShimMethod("get_RowCountUpper", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Applies to reads of RowCountUpper on every instance, with int as the return
                    // type used to find the accessor.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "get_RowCountUpper", typeof(int));
                }
            }
            
            public static FakesDelegates.Action<BarcodeMetadata, int> RowCountUpperSetInt32
            {
                [ShimMethod("set_RowCountUpper", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // The delegate gets each object together with the value being written to
                    // RowCountUpper.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "set_RowCountUpper", typeof(void), typeof(int));
                }
            }
            
            public static FakesDelegates.Func<BarcodeMetadata, int> RowCountGet
            {
                [ShimMethod("get_RowCount", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Last of the type-wide detours; with a null instance, every RowCount read
                    // across all BarcodeMetadata objects returns the delegate's result.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), null, "get_RowCount", typeof(int));
                }
            }
        }
    }
}
