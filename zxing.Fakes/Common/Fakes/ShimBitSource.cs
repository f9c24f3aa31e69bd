namespace ZXing.Common.Fakes
    {
        using System;
        using System.Diagnostics;
        using System.Reflection;
        using Microsoft.QualityTools.Testing.Fakes.Instances;
        using Microsoft.QualityTools.Testing.Fakes;
        using Microsoft.QualityTools.Testing.Fakes.Shims;
        
        
        /// <summary>Shim de BitSource</summary>
        [ShimClass(typeof(global::ZXing.Common.BitSource))]
        [DebuggerNonUserCode()]
        [DebuggerDisplay("Shim de BitSource")]
        public class ShimBitSource : ShimBase<global::ZXing.Common.BitSource>
        {
            /// <summary>Inicialize uma nova instância da classe <see cref="ShimBitSource"/> a fim de detectar comportamentos auxiliares e valores de retorno externalizados.</summary>
            public ShimBitSource()
            {
            }
            
            /// <summary>Inicialize uma nova instância da classe <see cref="ShimBitSource"/> a fim de detectar comportamentos auxiliares, valores de retorno externalizados e obter informações de retorno de chamadas diretas neste objeto shim.</summary>
            /// <param name="instance">A instância para a qual o shim é direcionado. O parâmetro <paramref name="instance"/> não pode ser nulo (<see langword="Nothing"/> no Visual Basic).</param>
            public ShimBitSource(global::ZXing.Common.BitSource instance) : 
                    base(instance)
            {
            }
            
            /// <summary>Redefina o comportamento padrão de todos os membros no tipo <see cref="global::ZXing.Common.BitSource"/> para se tornar o comportamento de proxies diretos.</summary>
            public static void BehaveAsCurrent()
            {
                // Members without a delegate then run the real BitSource code.
                Behavior = ShimBehaviors.CurrentProxy;
            }
            
            /// <summary>Altera o comportamento padrão de <see cref="global::ZXing.Common.BitSource"/> para não implementado, o que provocará <see cref="NotImplementedException"/> quanto for executado.</summary>
            public static void BehaveAsNotImplemented()
            {
                // Members without a delegate then throw NotImplementedException. This shows which
                // members a test reaches without setting them up.
                Behavior = ShimBehaviors.NotImplemented;
            }
            
            /// <summary>Obtém ou define o comportamento de shim usado para gerar valores default, manipular parâmetros ou retornar valores externalizados para todos os métodos neste tipo de shim.</summary>
            public static IShimBehavior Behavior
            {
                set
                {
                    // Attaching to the type changes the fallback for every BitSource member that
                    // has no delegate of its own, not just for one shim object.
                    ShimBehaviors.AttachToType(typeof(global::ZXing.Common.BitSource), value);
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.Int32 BitOffset{get;} shimmed desse método.</summary>
            public FakesDelegates.Func<System.Int32> BitOffsetGet
            {
                // The target is the accessor name for the BitOffset getter, not the property name
                // itself.
                [ShimMethod("get_BitOffset", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Uncurrify turns the parameterless delegate into one that takes the target
                    // object. Passing this.Instance limits the detour to that one object, so every
                    // other BitSource keeps its own behavior.
                    ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.Common.BitSource, System.Int32>(value), typeof(global::ZXing.Common.BitSource), this.Instance, "get_BitOffset", typeof(int), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.Int32 ByteOffset{get;} shimmed desse método.</summary>
            public FakesDelegates.Func<System.Int32> ByteOffsetGet
            {
                [ShimMethod("get_ByteOffset", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.Common.BitSource, System.Int32>(value), typeof(global::ZXing.Common.BitSource), this.Instance, "get_ByteOffset", typeof(int), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.Void .ctor(System.Byte[]) shimmed desse método.</summary>
            public static FakesDelegates.Action<global::ZXing.Common.BitSource, byte[]> ConstructorByteArray
            {
                [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // This detour is static and passes null as the instance, so it replaces
                    // construction of every BitSource. The delegate gets the new object first and
                    // the byte array second. The one-element type array picks the byte[] overload.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.BitSource), null, ".ctor", typeof(void), new System.Type[] {
                                typeof(byte[])});
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.Int32 available() shimmed desse método.</summary>
            public FakesDelegates.Func<System.Int32> available
            {
                [ShimMethod("available", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // An empty type array marks available as taking no parameters.
                    ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.Common.BitSource, System.Int32>(value), typeof(global::ZXing.Common.BitSource), this.Instance, "available", typeof(int), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.Int32 readBits(System.Int32) shimmed desse método.</summary>
            public FakesDelegates.Func<System.Int32, System.Int32> readBitsInt32
            {
                [ShimMethod("readBits", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The name, the int return type and the single int parameter together select
                    // the readBits member being detoured. They must all match the real signature.
                    ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.Common.BitSource, System.Int32, System.Int32>(value), typeof(global::ZXing.Common.BitSource), this.Instance, "readBits", typeof(int), new System.Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>Obtém ou define o comportamento do método shim para todas as instâncias deste tipo.</summary>
            public static class AllInstances
            {
                /// <summary>Obtém ou define a implementação do método System.Int32 BitOffset{get;} shimmed desse método para todas as instâncias deste tipo.</summary>
                public static FakesDelegates.Func<global::ZXing.Common.BitSource, System.Int32> BitOffsetGet
                {
                    [ShimMethod("get_BitOffset", BindingFlags.Instance | BindingFlags.Public)]
                    set
                    {
                        // A null instance applies the delegate to every BitSource. The delegate
                        // therefore takes the target object as its first argument and needs no
                        // Uncurrify.
                        ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.BitSource), null, "get_BitOffset", typeof(int), new System.Type[0]);
                    }
                }
                
                /// <summary>Obtém ou define a implementação do método System.Int32 ByteOffset{get;} shimmed desse método para todas as instâncias deste tipo.</summary>
                public static FakesDelegates.Func<global::ZXing.Common.BitSource, System.Int32> ByteOffsetGet
                {
                    [ShimMethod("get_ByteOffset", BindingFlags.Instance | BindingFlags.Public)]
                    set
                    {
                        ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.BitSource), null, "get_ByteOffset", typeof(int), new System.Type[0]);
                    }
                }
                
                /// <summary>Obtém ou define a implementação do método System.Int32 available() shimmed desse método para todas as instâncias deste tipo.</summary>
                public static FakesDelegates.Func<global::ZXing.Common.BitSource, System.Int32> available
                {
                    [ShimMethod("available", BindingFlags.Instance | BindingFlags.Public)]
                    set
                    {
                        ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.BitSource), null, "available", typeof(int), new System.Type[0]);
                    }
                }
                
                /// <summary>Obtém ou define a implementação do método System.Int32 readBits(System.Int32) shimmed desse método para todas as instâncias deste tipo.</summary>
                public static FakesDelegates.Func<global::ZXing.Common.BitSource, System.Int32, System.Int32> readBitsInt32
                {
                    [ShimMethod("readBits", BindingFlags.Instance | BindingFlags.Public)]
                    set
                    {
                        // This applies to all objects. The delegate gets the object first and then
                        // the int passed to readBits.
                        ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.BitSource), null, "readBits", typeof(int), new System.Type[] {
                                    typeof(int)});
                    }
                }
            }
        }
    }
