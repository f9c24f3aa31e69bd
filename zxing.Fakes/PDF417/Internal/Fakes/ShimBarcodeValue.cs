namespace ZXing.PDF417.Internal.Fakes
{
    using ZXing.PDF417.Internal;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Stubs;
    using System.Diagnostics;
    using System.Reflection;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>
    ///  Función auxiliar de falsificaciones para BarcodeValue
    /// </summary>
    [ShimClass(typeof(global::ZXing.PDF417.Internal.BarcodeValue))]
    [DebuggerDisplay("Shim de BarcodeValue")]
    [DebuggerNonUserCode]
    public class ShimBarcodeValue : ShimBase<BarcodeValue>
    {
        /// <summary>
        /// Wraps a new BarcodeValue whose constructor does not run, so any state that constructor
        /// would set up is missing unless detours provide it.
        /// </summary>
        public ShimBarcodeValue()
            : base()
        {
            return;
        }
        
        public ShimBarcodeValue(BarcodeValue instance)
            : base(instance)
        {
            return;
        }
        
        /// <summary>
        /// Asigna el comportamiento ShimBehaviors.CurrentProxy a todos los métodos del tipo con shim.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Asigna el comportamiento ShimBehaviors.NotImplemented a todos los métodos del tipo con shim.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Applies to every BarcodeValue member left without a detour, on all instances.
        /// </summary>
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(global::ZXing.PDF417.Internal.BarcodeValue), value);
            }
        }
        
        /// <summary>
        /// Intercepta la construcción de instancias de tipo: BarcodeValue
        /// </summary>
        public static FakesDelegates.Action<global::ZXing.PDF417.Internal.BarcodeValue> Constructor
        {
            // Parameterless constructor, so the Type list holds only the void return and the
            // delegate receives the new object alone.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeValue), null, ".ctor", typeof(void));
            }
        }
        
        /// <summary>
        /// Intercepta la llamada al método: BarcodeValue.getConfidence(Int32) en ShimBarcodeValue.Instance
        /// </summary>
        public FakesDelegates.Func<int, int> getConfidenceInt32
        {
            // The Types are an int return, then the int argument. Unlike BarcodeMetadata's
            // setters, all three methods here are public, so every registration uses
            // SetShimPublicInstance.
            [ShimMethod("getConfidence", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeValue, System.Int32, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeValue), this.Instance, "getConfidence", typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Intercepta la llamada al método: BarcodeValue.getValue() en ShimBarcodeValue.Instance
        /// </summary>
        public FakesDelegates.Func<int[]> getValue
        {
            // The return Type must be int[] exactly. Callers get the delegate's own array
            // reference, so changes they make to it are visible to the test.
            [ShimMethod("getValue", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeValue, int[]>(), typeof(global::ZXing.PDF417.Internal.BarcodeValue), this.Instance, "getValue", typeof(int[]));
            }
        }
        
        /// <summary>
        /// Intercepta la llamada al método: BarcodeValue.setValue(Int32) en ShimBarcodeValue.Instance
        /// </summary>
        public FakesDelegates.Action<int> setValueInt32
        {
            [ShimMethod("setValue", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Uncurrify adds the BarcodeValue receiver as the first parameter so the detour
                // fires only for Instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.PDF417.Internal.BarcodeValue, System.Int32>(), typeof(global::ZXing.PDF417.Internal.BarcodeValue), this.Instance, "setValue", typeof(void), typeof(int));
            }
        }
        
        /// <summary>
        /// Define shims para todas las instancias de BarcodeValue
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Intercepta la llamada al método: BarcodeValue.getConfidence(Int32) en todas las instancias de BarcodeValue afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Func<BarcodeValue, int, int> getConfidenceInt32
            {
                // Null instance: the detour applies to every BarcodeValue, and the receiver
                // arrives as the first delegate argument.
                [ShimMethod("getConfidence", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeValue), null, "getConfidence", typeof(int), typeof(int));
                }
            }
            
            /// <summary>
            /// Intercepta la llamada al método: BarcodeValue.getValue() en todas las instancias de BarcodeValue afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Func<BarcodeValue, int[]> getValue
            {
                [ShimMethod("getValue", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeValue), null, "getValue", typeof(int[]));
                }
            }
            
            /// <summary>
            /// Intercepta la llamada al método: BarcodeValue.setValue(Int32) en todas las instancias de BarcodeValue afectadas por este Shim.
            /// </summary>
            public static FakesDelegates.Action<BarcodeValue, int> setValueInt32
            {
                [ShimMethod("setValue", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.BarcodeValue), null, "setValue", typeof(void), typeof(int));
                }
            }
        }
    }
}
