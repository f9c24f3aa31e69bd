using Microsoft.QualityTools.Testing.Fakes;
using System;

namespace ZXing.Datamatrix.Encoder.Fakes
{
    /// <summary>Shim de DefaultPlacement</summary>
    [System.Diagnostics.DebuggerNonUserCode]
    [System.Diagnostics.DebuggerDisplay("Shim de DefaultPlacement")]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(DefaultPlacement))]
    public class ShimDefaultPlacement : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<DefaultPlacement>
    {
        /// <summary>Inicializa una nueva instancia de la clase ShimDefaultPlacement mediante un proxy actual.</summary>
        public ShimDefaultPlacement()
        {
        }

        /// <summary>Inicializa una nueva instancia de la clase ShimDefaultPlacement mediante el proxy especificado.</summary>
        /// <param name="instance">Instancia que contiene el proxy.</param>
        public ShimDefaultPlacement(DefaultPlacement instance)
            :
                base(instance)
        {
        }

        /// <summary>Establece un ShimBehavior usando el valor de propiedad devuelto por CurrentBehavior. El ShimBehavior del constructor se establece en CurrentBehavior, si es distinto de null; en caso contrario, se establece en Fallthrough.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy defers to whatever ShimBehaviors.Current holds each time it is
            // consulted. An unshimmed DefaultPlacement member therefore follows the behavior the
            // test has set there, not the one in effect when this method ran.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Establece un ShimBehavior para indicar que se produce una excepción NotImplementedException cuando se utiliza un método duplicado sin un comportamiento ejecutado.</summary>
        public static void BehaveAsNotImplemented()
        {
            // From here on, any DefaultPlacement member without its own delegate throws
            // NotImplementedException. A test then fails as soon as code under test reaches a
            // member it did not plan to replace.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Asigna el ShimBehavior a todos los métodos del tipo duplicado.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // This property is write-only. The behavior is attached to the type, not stored in
            // this class, so there is nothing to read back.
            set
            {
                // This covers every DefaultPlacement member that has no explicit delegate, on
                // every object. Shims take effect only inside an active ShimsContext and are
                // removed when that context is disposed.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(DefaultPlacement), value);
            }
        }

        /// <summary>Interceptado para los métodos estáticos y de constructor.</summary>
        /// <param name="value">Invocado el constructor de cadena (cadena, int, int).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado.</returns>
        /// <remarks>Comportamiento predeterminado: Invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<DefaultPlacement, System.String, Int32, Int32> ConstructorStringInt32Int32
        {
            // The second attribute argument must agree with the setter below, which handles a
            // public instance member. The non-public members of this class carry a different value
            // and use the NonPublic setter.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // The delegate receives the object under construction first, then the string and
                // the two ints. While set, the real constructor body does not run, so fields keep
                // their default values unless the delegate fills them, for example through new
                // ShimDefaultPlacement(instance). The null instance applies this to every
                // construction, which is why the property is static. The type array picks the
                // (string, int, int) overload and must follow any change to that signature.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(DefaultPlacement), null, ".ctor", typeof(void), new System.Type[] { typeof(string), typeof(int), typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de get_Bits().</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Byte[]> BitsGet
        {
            // This is a per-instance shim. Only the object behind Instance gets the substituted
            // Bits getter, and other DefaultPlacement objects keep the real one.
            // AllInstances.BitsGet covers every object.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Bits", 20)]
            set
            {
                // Uncurrify wraps a delegate that has no receiver into the receiver-first form
                // that AllInstances passes directly. The empty type array selects the
                // parameterless getter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Byte[]>(value), typeof(DefaultPlacement), Instance, "get_Bits", typeof(System.Byte[]), new System.Type[] { });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de get_Numcols().</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32> NumcolsGet
        {
            // The same per-instance binding as BitsGet applies here. Only the wrapped object
            // reports the substituted column count.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Numcols", 20)]
            set
            {
                // typeof(int) must match the property's type, and the empty array marks the getter
                // as parameterless. Otherwise the shim has no member to bind to.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32>(value), typeof(DefaultPlacement), Instance, "get_Numcols", typeof(System.Int32), new System.Type[] { });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de get_Numrows().</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32> NumrowsGet
        {
            // The row count is replaced only for the object this shim wraps. Reads on other
            // instances still run the real getter.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Numrows", 20)]
            set
            {
                // The return type and the empty parameter list must match get_Numrows exactly for
                // the shim to bind.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32>(value), typeof(DefaultPlacement), Instance, "get_Numrows", typeof(System.Int32), new System.Type[] { });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de corner1(Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32> corner1Int32
        {
            // corner1 through corner4, module and utah are non-public. Their attribute value
            // therefore differs from the public members', and their setter is
            // SetShimNonPublicInstance. The two must stay paired.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("corner1", 36)]
            set
            {
                // This delegate has no receiver parameter and gets only the int argument. A test
                // that needs the object itself can capture it, or use AllInstances.corner1Int32,
                // which passes it first.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32>(value), typeof(DefaultPlacement), Instance, "corner1", typeof(void), new System.Type[] { typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de corner2(Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32> corner2Int32
        {
            // This is non-public like corner1, with the same attribute value and setter pairing.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("corner2", 36)]
            set
            {
                // The single int in the type array must match corner2's only parameter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32>(value), typeof(DefaultPlacement), Instance, "corner2", typeof(void), new System.Type[] { typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de corner3(Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32> corner3Int32
        {
            // This applies only to the wrapped object. The real corner3 still runs on every other
            // DefaultPlacement.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("corner3", 36)]
            set
            {
                // Replacing corner3 skips its whole real body for this object. Whatever it would
                // have changed stays as it was.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32>(value), typeof(DefaultPlacement), Instance, "corner3", typeof(void), new System.Type[] { typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de corner4(Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32> corner4Int32
        {
            // This follows the same non-public pairing as the other corner members.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("corner4", 36)]
            set
            {
                // The delegate sees only the int argument, not the receiver.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32>(value), typeof(DefaultPlacement), Instance, "corner4", typeof(void), new System.Type[] { typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de getBit(Int32,Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32, System.Int32, System.Boolean> getBitInt32Int32
        {
            // getBit takes two ints and returns bool. Both the delegate's type arguments and the
            // type array must list the ints in order.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getBit", 20)]
            set
            {
                // typeof(bool) must match getBit's return type, or the runtime finds no member to
                // replace.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32, System.Int32, System.Boolean>(value), typeof(DefaultPlacement), Instance, "getBit", typeof(System.Boolean), new System.Type[] { typeof(int), typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de hasBit(Int32,Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32, System.Int32, System.Boolean> hasBitInt32Int32
        {
            // hasBit has the same parameters and return type as getBit. The method name string is
            // the only thing that separates the two shims.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("hasBit", 20)]
            set
            {
                // This binds to Instance, so hasBit answers from the delegate only on this object.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32, System.Int32, System.Boolean>(value), typeof(DefaultPlacement), Instance, "hasBit", typeof(System.Boolean), new System.Type[] { typeof(int), typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de module(Int32,Int32,Int32,Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32, System.Int32, System.Int32, System.Int32> moduleInt32Int32Int32Int32
        {
            // module takes four ints and is non-public. The delegate's four Int32 arguments, the
            // type array and the real signature must all agree.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("module", 36)]
            set
            {
                // While this is set, calls to module on this object do nothing beyond what the
                // delegate does.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32, System.Int32, System.Int32, System.Int32>(value), typeof(DefaultPlacement), Instance, "module", typeof(void), new System.Type[] { typeof(int), typeof(int), typeof(int), typeof(int) });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de place().</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action place
        {
            // place takes no arguments and returns nothing. Replacing it skips the whole real body
            // for the wrapped object only.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("place", 20)]
            set
            {
                // Uncurrify with a single type argument adapts a parameterless Action to the
                // receiver-first form.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement>(value), typeof(DefaultPlacement), Instance, "place", typeof(void), new System.Type[] { });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de setBit(Int32,Int32,Boolean).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32, System.Int32, System.Boolean> setBitInt32Int32Boolean
        {
            // setBit takes two ints and a bool. The type array must keep that order to select this
            // member.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("setBit", 20)]
            set
            {
                // Only the wrapped object's setBit is replaced. Other instances still run the real
                // code.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32, System.Int32, System.Boolean>(value), typeof(DefaultPlacement), Instance, "setBit", typeof(void), new System.Type[] { typeof(int), typeof(int), typeof(bool) });
            }
        }

        /// <summary>Interceptado para métodos de instancia.</summary>
        /// <param name="value">Invocado el método de utah(Int32,Int32,Int32).</param>
        /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
        /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<System.Int32, System.Int32, System.Int32> utahInt32Int32Int32
        {
            // utah is non-public and takes three ints. It needs the NonPublic setter and its
            // matching attribute value.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("utah", 36)]
            set
            {
                // This delegate receives the three ints but not the object they were called on.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<DefaultPlacement, System.Int32, System.Int32, System.Int32>(value), typeof(DefaultPlacement), Instance, "utah", typeof(void), new System.Type[] { typeof(int), typeof(int), typeof(int) });
            }
        }

        /// <summary>Define los shims para todas las instancias de DefaultPlacement.</summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public static class AllInstances
        {
            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de get_Bits().</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<DefaultPlacement, System.Byte[]> BitsGet
            {
                // This is the type-wide form. The delegate receives the DefaultPlacement being
                // called as its first argument, and the null instance below applies it to every
                // object, including ones created later.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Bits", 20)]
                set
                {
                    // Passing null instead of an instance is what makes this shim cover all
                    // objects rather than one.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(DefaultPlacement), null, "get_Bits", typeof(System.Byte[]), new System.Type[] { });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de get_Numcols().</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<DefaultPlacement, System.Int32> NumcolsGet
            {
                // Every DefaultPlacement reports the column count this delegate returns. It can
                // use its first argument to vary the value per object.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Numcols", 20)]
                set
                {
                    // The return type and the empty type array must match get_Numcols for the shim
                    // to bind.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(DefaultPlacement), null, "get_Numcols", typeof(System.Int32), new System.Type[] { });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de get_Numrows().</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<DefaultPlacement, System.Int32> NumrowsGet
            {
                // The row count is replaced on all instances. The receiver arrives as the first
                // argument.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Numrows", 20)]
                set
                {
                    // The null instance makes this type-wide, in contrast to the per-instance
                    // NumrowsGet above.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(DefaultPlacement), null, "get_Numrows", typeof(System.Int32), new System.Type[] { });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de corner1(Int32).</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<DefaultPlacement, System.Int32> corner1Int32
            {
                // This is the non-public, type-wide form. The receiver comes first, then corner1's
                // int.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("corner1", 36)]
                set
                {
                    // The NonPublic setter matches the attribute value used for non-public
                    // members.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(DefaultPlacement), null, "corner1", typeof(void), new System.Type[] { typeof(int) });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de corner2(Int32).</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<DefaultPlacement, System.Int32> corner2Int32
            {
                // This replaces corner2 on every object, with the receiver passed first.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("corner2", 36)]
                set
                {
                    // The single int in the type array selects corner2's only signature.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(DefaultPlacement), null, "corner2", typeof(void), new System.Type[] { typeof(int) });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de corner3(Int32).</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<DefaultPlacement, System.Int32> corner3Int32
            {
                // This replaces corner3 on every object, with the receiver passed first.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("corner3", 36)]
                set
                {
                    // The null instance applies this to all objects.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(DefaultPlacement), null, "corner3", typeof(void), new System.Type[] { typeof(int) });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de corner4(Int32).</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<DefaultPlacement, System.Int32> corner4Int32
            {
                // This replaces corner4 on every object, with the receiver passed first.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("corner4", 36)]
                set
                {
                    // This must stay on the NonPublic setter, as corner4 is not public.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(DefaultPlacement), null, "corner4", typeof(void), new System.Type[] { typeof(int) });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de getBit(Int32,Int32).</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<DefaultPlacement, System.Int32, System.Int32, System.Boolean> getBitInt32Int32
            {
                // The delegate gets the receiver, then the two ints, and returns the bool that
                // getBit would.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("getBit", 20)]
                set
                {
                    // Both ints in the type array are needed to bind to getBit's signature.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(DefaultPlacement), null, "getBit", typeof(System.Boolean), new System.Type[] { typeof(int), typeof(int) });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de hasBit(Int32,Int32).</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<DefaultPlacement, System.Int32, System.Int32, System.Boolean> hasBitInt32Int32
            {
                // hasBit shares getBit's signature, so only the name string tells the two apart
                // here too.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("hasBit", 20)]
                set
                {
                    // The null instance means every DefaultPlacement answers hasBit from this
                    // delegate.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(DefaultPlacement), null, "hasBit", typeof(System.Boolean), new System.Type[] { typeof(int), typeof(int) });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de module(Int32,Int32,Int32,Int32).</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<DefaultPlacement, System.Int32, System.Int32, System.Int32, System.Int32> moduleInt32Int32Int32Int32
            {
                // The receiver comes first, then module's four ints. Five type arguments in all.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("module", 36)]
                set
                {
                    // The four ints in the array must match module's real parameter list.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(DefaultPlacement), null, "module", typeof(void), new System.Type[] { typeof(int), typeof(int), typeof(int), typeof(int) });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de place().</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<DefaultPlacement> place
            {
                // This replaces place on all instances. The delegate gets only the receiver.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("place", 20)]
                set
                {
                    // The empty type array selects the parameterless place.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(DefaultPlacement), null, "place", typeof(void), new System.Type[] { });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de setBit(Int32,Int32,Boolean).</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<DefaultPlacement, System.Int32, System.Int32, System.Boolean> setBitInt32Int32Boolean
            {
                // The receiver comes first, then setBit's two ints and bool.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("setBit", 20)]
                set
                {
                    // typeof(void) and the (int, int, bool) array must match setBit exactly.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(DefaultPlacement), null, "setBit", typeof(void), new System.Type[] { typeof(int), typeof(int), typeof(bool) });
                }
            }

            /// <summary>Interceptado para métodos de instancia.</summary>
            /// <param name="value">Invocado el método de utah(Int32,Int32,Int32).</param>
            /// <returns>Valor devuelto por el método interceptado si se estableció un método duplicado, o la instancia devuelta por CurrentInstance (también mediante CurrentBehavior, si se especificó).</returns>
            /// <remarks>Comportamiento predeterminado: cuando CurrentBehavior no es null, invocar CurrentProxy, que invoca al método original. De lo contrario, invocar siempre al método original. Los métodos duplicados se invocan usando una propiedad denominada Behavior.</remarks>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<DefaultPlacement, System.Int32, System.Int32, System.Int32> utahInt32Int32Int32
            {
                // The receiver comes first, then utah's three ints. This is non-public like the
                // corner members.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("utah", 36)]
                set
                {
                    // The null instance applies this to every object through the NonPublic setter.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(DefaultPlacement), null, "utah", typeof(void), new System.Type[] { typeof(int), typeof(int), typeof(int) });
                }
            }
        }
    }
}
