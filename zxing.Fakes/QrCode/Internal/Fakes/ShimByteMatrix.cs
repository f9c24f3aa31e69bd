/*
 * Lets a test detour the public members of the QR ByteMatrix type: its constructor, the Array,
 * Width and Height getters, the indexer, clear, both set overloads and ToString. Each setter
 * forwards a delegate to ShimRuntime.SetShimPublicInstance with the method name plus its return
 * and parameter types. Where one name has several overloads, those types are what tell them apart.
 * Properties on a ShimByteMatrix object act only on the instance it wraps. The static constructor
 * setter and the AllInstances members pass a null instance and act on all ByteMatrix objects.
 * Behavior, BehaveAsCurrent and BehaveAsNotImplemented attach a fallback behaviour to the
 * ByteMatrix type itself.
 */
using System;

namespace ZXing.QrCode.Internal.Fakes
{
    /// <summary>
    /// Shim type for ZXing.QrCode.Internal.ByteMatrix
    /// </summary>
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.QrCode.Internal.ByteMatrix))]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de ByteMatrix")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class ShimByteMatrix : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.QrCode.Internal.ByteMatrix>
    {
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimByteMatrix"/> class.
        /// </summary>
        public ShimByteMatrix() : 
                base()
        {
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimByteMatrix"/> class.
        /// </summary>
        /// <param name="instance">An instance to clone.</param>
        public ShimByteMatrix(global::ZXing.QrCode.Internal.ByteMatrix instance) : 
                base(instance)
        {
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.get_Array()
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte[][]> ArrayGet
        {
            // The target is the compiler-level accessor name get_Array, because a property getter
            // is detoured as an ordinary method.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Array", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // Uncurrify wraps the parameterless Func so the runtime can call it with the
                // receiver first. The only type argument is the byte[][] return type, because the
                // getter takes no parameters. Whatever jagged array the delegate returns is handed
                // to callers as is.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.ByteMatrix, byte[][]>(), typeof(global::ZXing.QrCode.Internal.ByteMatrix), ((global::ZXing.QrCode.Internal.ByteMatrix)(this.Instance)), "get_Array", typeof(byte[][]));
            }
        }
        
        /// <summary>
        /// Sets the current behavior of ByteMatrix
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Routes through the Behavior setter, so the behaviour is attached to the ByteMatrix
            // type rather than kept on this object.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Sets the fall-through-and-throw NotImplementedException behavior of ByteMatrix
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Once this is set, ByteMatrix members left without a shim stop falling through to
            // real code, which exposes calls a test did not plan for.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Sets the behavior of ByteMatrix for the current thread
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // There is no getter, so tests cannot query which behaviour is attached.
            set
            {
                // AttachToType stores the behaviour against the ByteMatrix type, so every shim of
                // that type sees the same setting.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.ByteMatrix), value);
            }
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.Constructor(Int32 width, Int32 height)
        /// </summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.ByteMatrix, int, int> ConstructorInt32Int32
        {
            // Public in the binding flags matches the SetShimPublicInstance call used for this
            // constructor.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // A null instance means every new ByteMatrix runs the delegate in place of the
                // real constructor. The delegate gets the new object plus width and height, and
                // typeof(void) is followed by the two int types that select this constructor.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, ".ctor", typeof(void), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.get_Height()
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> HeightGet
        {
            // Detours get_Height, the accessor behind the Height property, for the wrapped
            // instance only.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Height", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // Uncurrify adds the ByteMatrix receiver in front of the parameterless Func. With
                // no parameter types after typeof(int), the zero-argument getter is selected.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.ByteMatrix, int>(), typeof(global::ZXing.QrCode.Internal.ByteMatrix), ((global::ZXing.QrCode.Internal.ByteMatrix)(this.Instance)), "get_Height", typeof(int));
            }
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.get_Item(Int32 x, Int32 y)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int> ItemGetInt32Int32
        {
            // get_Item is the indexer getter, so reads of matrix[x, y] on the wrapped object go to
            // the delegate.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Item", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // The first int type argument is the return type and the next two are x and y. For
                // example, a delegate returning 1 makes every read on this instance yield 1,
                // whatever coordinates are passed.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.ByteMatrix, int, int, int>(), typeof(global::ZXing.QrCode.Internal.ByteMatrix), ((global::ZXing.QrCode.Internal.ByteMatrix)(this.Instance)), "get_Item", typeof(int), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.set_Item(Int32 x, Int32 y, Int32 value)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, int, int> ItemSetInt32Int32Int32
        {
            // set_Item is the indexer setter; the Action receives x, y and the assigned value in
            // that order.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Item", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // typeof(void) comes first because the indexer setter returns nothing; the three
                // int types are x, y and the value being written.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.ByteMatrix, int, int, int>(), typeof(global::ZXing.QrCode.Internal.ByteMatrix), ((global::ZXing.QrCode.Internal.ByteMatrix)(this.Instance)), "set_Item", typeof(void), typeof(int), typeof(int), typeof(int));
            }
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.ToString()
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
        {
            // This property hides the inherited ToString method on the shim class, so call sites
            // on a ShimByteMatrix see a write-only property here rather than object.ToString.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // The only type argument is the string return type, so the parameterless ToString
                // overload is selected.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.ByteMatrix, string>(), typeof(global::ZXing.QrCode.Internal.ByteMatrix), ((global::ZXing.QrCode.Internal.ByteMatrix)(this.Instance)), "ToString", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.get_Width()
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> WidthGet
        {
            // Mirrors HeightGet, but for get_Width; a shim may return values that do not agree
            // with the real array's dimensions.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Width", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // Like HeightGet, the int return type with no parameters selects the parameterless
                // get_Width accessor.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.ByteMatrix, int>(), typeof(global::ZXing.QrCode.Internal.ByteMatrix), ((global::ZXing.QrCode.Internal.ByteMatrix)(this.Instance)), "get_Width", typeof(int));
            }
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.clear(Byte value)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<byte> clearByte
        {
            // Detours clear on the wrapped instance only; the Action receives the byte value the
            // caller passed.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("clear", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // The trailing typeof(byte) picks the clear overload that takes a single byte.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.ByteMatrix, byte>(), typeof(global::ZXing.QrCode.Internal.ByteMatrix), ((global::ZXing.QrCode.Internal.ByteMatrix)(this.Instance)), "clear", typeof(void), typeof(byte));
            }
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.set(Int32 x, Int32 y, Boolean value)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, int, bool> setInt32Int32Boolean
        {
            // Both set overloads share the method name; only the third parameter type, bool here,
            // decides which one this setter detours.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // The final typeof(bool) selects set(int, int, bool). Swapping it for typeof(byte)
                // would bind the other overload, which setInt32Int32Byte handles.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.ByteMatrix, int, int, bool>(), typeof(global::ZXing.QrCode.Internal.ByteMatrix), ((global::ZXing.QrCode.Internal.ByteMatrix)(this.Instance)), "set", typeof(void), typeof(int), typeof(int), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim of ByteMatrix.set(Int32 x, Int32 y, Byte value)
        /// </summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, int, byte> setInt32Int32Byte
        {
            // This is the byte-valued companion of setInt32Int32Boolean; shimming one overload
            // leaves calls to the other untouched.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
            set
            {
                // The typeof(byte) at the end distinguishes this registration from the bool
                // overload above, though both pass the name "set".
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.QrCode.Internal.ByteMatrix, int, int, byte>(), typeof(global::ZXing.QrCode.Internal.ByteMatrix), ((global::ZXing.QrCode.Internal.ByteMatrix)(this.Instance)), "set", typeof(void), typeof(int), typeof(int), typeof(byte));
            }
        }
        
        /// <summary>
        /// Defines shims for all instances of ByteMatrix
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// The delegate takes the ByteMatrix as its first argument, so one handler can serve
            /// all instances and still tell them apart.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.ByteMatrix, byte[][]> ArrayGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Array", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // It is passed without Uncurrify because the delegate already has the
                    // receiver-first shape; the null instance makes it apply to all ByteMatrix
                    // objects.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, "get_Array", typeof(byte[][]));
                }
            }
            
            /// <summary>
            /// Type-wide counterpart of HeightGet; the delegate maps a ByteMatrix to the height it
            /// should report.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.ByteMatrix, int> HeightGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Height", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // This uses the same name and types as the per-instance registration, but with
                    // a null instance.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, "get_Height", typeof(int));
                }
            }
            
            /// <summary>
            /// The delegate receives the matrix, x and y and returns the int that any indexer read
            /// on any ByteMatrix should produce.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.ByteMatrix, int, int, int> ItemGetInt32Int32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Item", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // Return type first, then x and y, exactly as in the per-instance indexer
                    // registration.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, "get_Item", typeof(int), typeof(int), typeof(int));
                }
            }
            
            /// <summary>
            /// The Action receives the matrix, x, y and the value, covering indexer writes on every
            /// ByteMatrix.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.ByteMatrix, int, int, int> ItemSetInt32Int32Int32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Item", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // typeof(void) and three int types select the indexer setter, not either of
                    // the named set overloads.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, "set_Item", typeof(void), typeof(int), typeof(int), typeof(int));
                }
            }
            
            /// <summary>
            /// The name differs from the per-instance ToString property, but the setter binds the
            /// same ToString method.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.ByteMatrix, string> ToString01
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // With a null instance and no parameter types, the parameterless ToString on
                    // all ByteMatrix objects is detoured.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, "ToString", typeof(string));
                }
            }
            
            /// <summary>
            /// Type-wide counterpart of WidthGet; combine it with HeightGet when a test needs
            /// consistent fake dimensions.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.QrCode.Internal.ByteMatrix, int> WidthGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Width", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // Same binding as the per-instance WidthGet, but it applies to all instances.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, "get_Width", typeof(int));
                }
            }
            
            /// <summary>
            /// The delegate gets the matrix and the byte passed to clear, so it can record or
            /// ignore clears on any ByteMatrix.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.ByteMatrix, byte> clearByte
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("clear", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // The single typeof(byte) parameter type selects the one-argument clear.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, "clear", typeof(void), typeof(byte));
                }
            }
            
            /// <summary>
            /// The last bool in the delegate type marks this as the boolean set overload.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.ByteMatrix, int, int, bool> setInt32Int32Boolean
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // The final typeof(bool) keeps this registration separate from the byte
                    // overload that follows.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, "set", typeof(void), typeof(int), typeof(int), typeof(bool));
                }
            }
            
            /// <summary>
            /// The last byte in the delegate type marks this as the byte set overload.
            /// </summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.QrCode.Internal.ByteMatrix, int, int, byte> setInt32Int32Byte
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public)]
                set
                {
                    // Differs from the boolean registration above only in its last parameter type.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.QrCode.Internal.ByteMatrix), null, "set", typeof(void), typeof(int), typeof(int), typeof(byte));
                }
            }
        }
    }
}
