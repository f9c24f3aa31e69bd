namespace ZXing.Common.Fakes
    {
        using System;
        using System.Diagnostics;
        using System.Reflection;
        using Microsoft.QualityTools.Testing.Fakes.Instances;
        using Microsoft.QualityTools.Testing.Fakes;
        using Microsoft.QualityTools.Testing.Fakes.Shims;
        
        
        /// <summary>Shim de CharacterSetECI</summary>
        [ShimClass(typeof(global::ZXing.Common.CharacterSetECI))]
        [DebuggerNonUserCode()]
        [DebuggerDisplay("Shim de CharacterSetECI")]
        public class ShimCharacterSetECI : ShimBase<global::ZXing.Common.CharacterSetECI>
        {
            /// <summary>Inicialize uma nova instância da classe <see cref="ShimCharacterSetECI"/> a fim de detectar comportamentos auxiliares e valores de retorno externalizados.</summary>
            public ShimCharacterSetECI()
            {
            }
            
            /// <summary>Inicialize uma nova instância da classe <see cref="ShimCharacterSetECI"/> a fim de detectar comportamentos auxiliares, valores de retorno externalizados e obter informações de retorno de chamadas diretas neste objeto shim.</summary>
            /// <param name="instance">A instância para a qual o shim é direcionado. O parâmetro <paramref name="instance"/> não pode ser nulo (<see langword="Nothing"/> no Visual Basic).</param>
            public ShimCharacterSetECI(global::ZXing.Common.CharacterSetECI instance) : 
                    base(instance)
            {
            }
            
            /// <summary>Redefina o comportamento padrão de todos os membros no tipo <see cref="global::ZXing.Common.CharacterSetECI"/> para se tornar o comportamento de proxies diretos.</summary>
            public static void BehaveAsCurrent()
            {
                // Unhandled members then run the real CharacterSetECI code.
                Behavior = ShimBehaviors.CurrentProxy;
            }
            
            /// <summary>Altera o comportamento padrão de <see cref="global::ZXing.Common.CharacterSetECI"/> para não implementado, o que provocará <see cref="NotImplementedException"/> quanto for executado.</summary>
            public static void BehaveAsNotImplemented()
            {
                // Unhandled members then throw NotImplementedException, including the static
                // lookups.
                Behavior = ShimBehaviors.NotImplemented;
            }
            
            /// <summary>Obtém ou define o comportamento de shim usado para gerar valores default, manipular parâmetros ou retornar valores externalizados para todos os métodos neste tipo de shim.</summary>
            public static IShimBehavior Behavior
            {
                set
                {
                    // This sets the fallback for all CharacterSetECI members without a delegate,
                    // static ones included.
                    ShimBehaviors.AttachToType(typeof(global::ZXing.Common.CharacterSetECI), value);
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.Void .ctor(System.Int32, System.String) shimmed desse método.</summary>
            public static FakesDelegates.Action<global::ZXing.Common.CharacterSetECI, System.Int32, string> ConstructorInt32String
            {
                [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)]
                set
                {
                    // The constructor is not public, hence the NonPublic flags and
                    // SetShimNonPublicInstance. A null instance makes the detour cover every
                    // CharacterSetECI constructed, with the new object as the delegate's first
                    // argument.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Common.CharacterSetECI), null, ".ctor", typeof(void), new System.Type[] {
                                typeof(int),
                                typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.String EncodingName{get;} shimmed desse método.</summary>
            public FakesDelegates.Func<System.String> EncodingNameGet
            {
                [ShimMethod("get_EncodingName", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Bound to this.Instance, this replaces EncodingName for one object only.
                    // AllInstances covers the rest.
                    ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<global::ZXing.Common.CharacterSetECI, System.String>(value), typeof(global::ZXing.Common.CharacterSetECI), this.Instance, "get_EncodingName", typeof(string), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.Void .cctor() shimmed desse método.</summary>
            public static FakesDelegates.Action StaticConstructor
            {
                [ShimMethod(".cctor", BindingFlags.Static | BindingFlags.NonPublic)]
                set
                {
                    // A static constructor runs at most once per application domain. This detour
                    // therefore only matters if it is set before CharacterSetECI is first touched.
                    ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Common.CharacterSetECI), ".cctor", typeof(void), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.Void addCharacterSet(System.Int32, System.String) shimmed desse método.</summary>
            public static FakesDelegates.Action<int, string> addCharacterSetInt32String
            {
                [ShimMethod("addCharacterSet", BindingFlags.Static | BindingFlags.NonPublic)]
                set
                {
                    // Both addCharacterSet overloads share one name, so only the type array
                    // decides which one is replaced. Here it is the one taking a single string.
                    ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Common.CharacterSetECI), "addCharacterSet", typeof(void), new System.Type[] {
                                typeof(int),
                                typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define a implementação do método System.Void addCharacterSet(System.Int32, System.String[]) shimmed desse método.</summary>
            public static FakesDelegates.Action<int, string[]> addCharacterSetInt32StringArray
            {
                [ShimMethod("addCharacterSet", BindingFlags.Static | BindingFlags.NonPublic)]
                set
                {
                    // This one replaces the overload taking a string array. Setting the
                    // single-string delegate does not cover it.
                    ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Common.CharacterSetECI), "addCharacterSet", typeof(void), new System.Type[] {
                                typeof(int),
                                typeof(string[])});
                }
            }
            
            /// <summary>Obtém ou define a implementação do método ZXing.Common.CharacterSetECI getCharacterSetECIByName(System.String) shimmed desse método.</summary>
            public static FakesDelegates.Func<string, global::ZXing.Common.CharacterSetECI> getCharacterSetECIByNameString
            {
                [ShimMethod("getCharacterSetECIByName", BindingFlags.Static | BindingFlags.Public)]
                set
                {
                    // This is a static method, so there is no instance argument. The delegate maps
                    // the name straight to the returned object and replaces the lookup for every
                    // caller.
                    ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Common.CharacterSetECI), "getCharacterSetECIByName", typeof(global::ZXing.Common.CharacterSetECI), new System.Type[] {
                                typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define a implementação do método ZXing.Common.CharacterSetECI getCharacterSetECIByValue(System.Int32) shimmed desse método.</summary>
            public static FakesDelegates.Func<int, global::ZXing.Common.CharacterSetECI> getCharacterSetECIByValueInt32
            {
                [ShimMethod("getCharacterSetECIByValue", BindingFlags.Static | BindingFlags.Public)]
                set
                {
                    // As with the lookup by name, this detour is static and applies to every
                    // caller. The delegate receives only the int value.
                    ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Common.CharacterSetECI), "getCharacterSetECIByValue", typeof(global::ZXing.Common.CharacterSetECI), new System.Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>Obtém ou define o comportamento do método shim para todas as instâncias deste tipo.</summary>
            public static class AllInstances
            {
                /// <summary>Obtém ou define a implementação do método System.String EncodingName{get;} shimmed desse método para todas as instâncias deste tipo.</summary>
                public static FakesDelegates.Func<global::ZXing.Common.CharacterSetECI, System.String> EncodingNameGet
                {
                    [ShimMethod("get_EncodingName", BindingFlags.Instance | BindingFlags.Public)]
                    set
                    {
                        // A null instance applies this to every CharacterSetECI, with the object
                        // passed as the delegate's only argument.
                        ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Common.CharacterSetECI), null, "get_EncodingName", typeof(string), new System.Type[0]);
                    }
                }
            }
        }
    }
