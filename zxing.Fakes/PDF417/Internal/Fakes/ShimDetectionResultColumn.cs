namespace ZXing.PDF417.Internal.Fakes
{
    using System;
    using Microsoft.QualityTools.Testing.Fakes;
    using System.Diagnostics;
        
        /// <summary>Shim para ZXing.PDF417.Internal.DetectionResultColumn</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(ZXing.PDF417.Internal.DetectionResultColumn))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de DetectionResultColumn")]
    public class ShimDetectionResultColumn : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.PDF417.Internal.DetectionResultColumn>
    {
        
        /// <summary>Crea un nuevo contenedor de redirección vacío.Al usar este constructor, <see cref="Fakes.ShimDetectionResultColumn.Instance" /> debe asignarse a una instancia no nula.</summary>
        public ShimDetectionResultColumn()
        {
        }
        
        /// <summary>Crea un nuevo contenedor de redirección que envuelve el <paramref name="instance"/> especificado.</summary>
        /// <param name="instance">Objeto al que se hará referencia en la redirección.</param>
        public ShimDetectionResultColumn(ZXing.PDF417.Internal.DetectionResultColumn instance) : 
                base(instance)
        {
        }

        /// <summary>Restablece el comportamiento de reserva de todos los miembros de todas las instancias de tipo en un estado de ejecución.</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy sends any member without a delegate back to the column's own code. This
            // goes through the static Behavior setter, so it reaches every instance of the type
            // and not just one shim.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Lanza explícitamente un <see cref="Microsoft.QualityTools.Testing.Fakes.Stubs.StubNotImplementedException"/> cuando se invoca cualquier método que rediriga explícitamente.</summary>
        public static void BehaveAsNotImplemented()
        {
            // After this, any member of any column that has no delegate throws instead of running
            // its real code. It stays that way until Behavior is assigned again.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Establece el comportamiento de reserva de los métodos y propiedades con el supuesto que<br></br><br></br>- Todos los métodos sin valor (procs) no harían nada<br></br>- Métodos IEnumerable y propiedades devuelven una colección vacía<br></br> (IEnumerator no tiene elementos para pasar por alto)<br></br>- Valores porciones (números enteros, cadenas, etc.) devuelve null/0/false<br></br>- Tipos de referencia (distintos de IEnumerable) usar este algoritmo de forma recursiva<br></br> recibido el mismo comportamiento predeterminado</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only, with no getter. A test cannot read back the previous behavior to restore
            // it; it can only assign a new one.
            set
            {
                // Attached to the type object, not to Instance, so the choice holds for all
                // columns whichever shim object set it.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ZXing.PDF417.Internal.DetectionResultColumn), value);
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.Box para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un ZXing.PDF417.Internal.BoundingBox. clIL_GetSimpleReturn_Desc</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.BoundingBox> BoxGet
        {
            // The attribute and the call below name the same member, "get_Box". When a name
            // changes, keep both equal.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Box", 20)]
            set
            {
                // Uncurrify turns the parameterless delegate into one that takes the column as its
                // first argument. The result is registered for the object held in Instance when
                // the assignment runs. After the empty constructor, Instance must therefore be set
                // first.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, ZXing.PDF417.Internal.BoundingBox>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "get_Box", typeof(ZXing.PDF417.Internal.BoundingBox), new Type[0]);
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.Box para llamar a la implementación stub.</summary>
        /// <param name="value">Valor que se escribirá en la propiedad.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.BoundingBox> BoxSetBoundingBox
        {
            // Unlike get_Box, this setter carries 36 and is registered with
            // SetShimNonPublicInstance. Across both files, 20 always pairs with the public call
            // and 36 with the non-public one, so change them together.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Box", 36)]
            set
            {
                // The setter returns nothing, so typeof(void) is the return type and the
                // BoundingBox is the only entry of the parameter list.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, ZXing.PDF417.Internal.BoundingBox>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "set_Box", typeof(void), new Type[] { typeof(ZXing.PDF417.Internal.BoundingBox) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.Codewords para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un ZXing.PDF417.Internal.Codeword[]. clIL_GetSimpleReturn_Desc</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.Codeword[]> CodewordsGet
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Codewords", 20)]
            set
            {
                // Only the object in this.Instance gets this getter. Other columns keep their real
                // Codewords getter unless AllInstances.CodewordsGet is set.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, ZXing.PDF417.Internal.Codeword[]>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "get_Codewords", typeof(ZXing.PDF417.Internal.Codeword[]), new Type[0]);
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.Codewords para llamar a la implementación stub.</summary>
        /// <param name="value">Valor que se escribirá en la propiedad.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.Codeword[]> CodewordsSetCodewordArray
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Codewords", 20)]
            set
            {
                // The parameter list holds the array type Codeword[], not Codeword. With the
                // element type, the registration would describe a different signature than
                // set_Codewords.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, ZXing.PDF417.Internal.Codeword[]>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "set_Codewords", typeof(void), new Type[] { typeof(ZXing.PDF417.Internal.Codeword[]) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.DetectionResultColumn01 para llamar a la implementación stub.</summary>
        /// <param name="box">Parámetro 1 box.</param>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.DetectionResultColumn, ZXing.PDF417.Internal.BoundingBox> ConstructorBoundingBox
        {
            // This is static because no object exists yet. The delegate gets the column under
            // construction as its first argument and the box as its second.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The instance is null because a constructor shim covers every construction of the
                // type. While it is set, each new column built from a BoundingBox goes through the
                // delegate.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, ".ctor", typeof(void), new Type[] { typeof(ZXing.PDF417.Internal.BoundingBox) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.IndexForRow(System.Int32) para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
        /// <param name="rowNumber">Parámetro 1 rowNumber.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int> IndexForRowInt32
        {
            // IndexForRow and RowForIndex have the same shape, int to int, so only the name string
            // tells them apart. A copied line must have its name changed.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("IndexForRow", 20)]
            set
            {
                // After Uncurrify the delegate order is column, row number passed in, int
                // returned. This matches the single typeof(int) parameter and the typeof(int)
                // return.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, int, int>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "IndexForRow", typeof(int), new Type[] { typeof(int) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.RowForIndex(System.Int32) para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
        /// <param name="rowNumber">Parámetro 1 rowNumber.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int> RowForIndexInt32
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("RowForIndex", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, int, int>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "RowForIndex", typeof(int), new Type[] { typeof(int) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.ToString00 para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un String. clIL_GetSimpleReturn_Desc</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
        {
            // Assigning this reroutes ToString of the wrapped column only. The matching member in
            // AllInstances is named ToString01.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
            set
            {
                // The empty Type array picks the parameterless ToString of the column.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, string>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "ToString", typeof(string), new Type[0]);
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.getCodeword(System.Int32) para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un ZXing.PDF417.Internal.Codeword. clIL_GetSimpleReturn_Desc</returns>
        /// <param name="imageRow">Parámetro 1 imageRow.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, ZXing.PDF417.Internal.Codeword> getCodewordInt32
        {
            // getCodeword and getCodewordNearby share one signature, int to Codeword. Only the
            // name string keeps their registrations apart.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getCodeword", 20)]
            set
            {
                // The delegate's Codeword is handed to callers in place of the real lookup for
                // this one column.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, int, ZXing.PDF417.Internal.Codeword>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "getCodeword", typeof(ZXing.PDF417.Internal.Codeword), new Type[] { typeof(int) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.getCodewordNearby(System.Int32) para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un ZXing.PDF417.Internal.Codeword. clIL_GetSimpleReturn_Desc</returns>
        /// <param name="imageRow">Parámetro 1 imageRow.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, ZXing.PDF417.Internal.Codeword> getCodewordNearbyInt32
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getCodewordNearby", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, int, ZXing.PDF417.Internal.Codeword>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "getCodewordNearby", typeof(ZXing.PDF417.Internal.Codeword), new Type[] { typeof(int) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.imageRowToCodewordIndex(System.Int32) para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
        /// <param name="imageRow">Parámetro 1 imageRow.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int> imageRowToCodewordIndexInt32
        {
            // Marked 36 and registered through the non-public call. This lets a test replace
            // imageRowToCodewordIndex even though it is not public.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("imageRowToCodewordIndex", 36)]
            set
            {
                // Same int-to-int shape as IndexForRow, so a wrong name string here would silently
                // redirect a different member.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, int, int>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "imageRowToCodewordIndex", typeof(int), new Type[] { typeof(int) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultColumn.setCodeword(System.Int32,ZXing.PDF417.Internal.Codeword) para llamar a la implementación stub.</summary>
        /// <param name="imageRow">Parámetro 1 imageRow.</param>
        /// <param name="codeword">Parámetro 2 codeword.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, ZXing.PDF417.Internal.Codeword> setCodewordInt32Codeword
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("setCodeword", 20)]
            set
            {
                // The parameters are in the order int, then Codeword, matching the Action's type
                // arguments. The return type is void because the delegate is an Action.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultColumn, int, ZXing.PDF417.Internal.Codeword>(value), typeof(ZXing.PDF417.Internal.DetectionResultColumn), this.Instance, "setCodeword", typeof(void), new Type[] { typeof(int), typeof(ZXing.PDF417.Internal.Codeword) });
            }
        }
        
        /// <summary>Contenedor de redirección para todas las instancias.</summary>
        public static class AllInstances
        {
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.Box para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un ZXing.PDF417.Internal.BoundingBox. clIL_GetSimpleReturn_Desc</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultColumn, ZXing.PDF417.Internal.BoundingBox> BoxGet
            {
                // AllInstances members are static. Each delegate already takes the column as its
                // first argument, so no Uncurrify is needed.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Box", 20)]
                set
                {
                    // A null instance means every column, including ones built after this
                    // assignment.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "get_Box", typeof(ZXing.PDF417.Internal.BoundingBox), new Type[0]);
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.Box para llamar a la implementación stub.</summary>
            /// <param name="value">Valor que se escribirá en la propiedad.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.DetectionResultColumn, ZXing.PDF417.Internal.BoundingBox> BoxSetBoundingBox
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Box", 36)]
                set
                {
                    // This also goes through the non-public call, matching the 36 on its attribute
                    // and the per-instance set_Box.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "set_Box", typeof(void), new Type[] { typeof(ZXing.PDF417.Internal.BoundingBox) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.Codewords para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un ZXing.PDF417.Internal.Codeword[]. clIL_GetSimpleReturn_Desc</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultColumn, ZXing.PDF417.Internal.Codeword[]> CodewordsGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Codewords", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "get_Codewords", typeof(ZXing.PDF417.Internal.Codeword[]), new Type[0]);
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.Codewords para llamar a la implementación stub.</summary>
            /// <param name="value">Valor que se escribirá en la propiedad.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.DetectionResultColumn, ZXing.PDF417.Internal.Codeword[]> CodewordsSetCodewordArray
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Codewords", 20)]
                set
                {
                    // As in the per-instance form, the parameter type is Codeword[].
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "set_Codewords", typeof(void), new Type[] { typeof(ZXing.PDF417.Internal.Codeword[]) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.IndexForRow(System.Int32) para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
            /// <param name="rowNumber">Parámetro 1 rowNumber.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultColumn, int, int> IndexForRowInt32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("IndexForRow", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "IndexForRow", typeof(int), new Type[] { typeof(int) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.RowForIndex(System.Int32) para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
            /// <param name="rowNumber">Parámetro 1 rowNumber.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultColumn, int, int> RowForIndexInt32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("RowForIndex", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "RowForIndex", typeof(int), new Type[] { typeof(int) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.ToString00 para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un String. clIL_GetSimpleReturn_Desc</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultColumn, string> ToString01
            {
                // Named ToString01 but registered for "ToString". The name string, not the
                // property name, decides what is redirected.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "ToString", typeof(string), new Type[0]);
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.getCodeword(System.Int32) para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un ZXing.PDF417.Internal.Codeword. clIL_GetSimpleReturn_Desc</returns>
            /// <param name="imageRow">Parámetro 1 imageRow.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultColumn, int, ZXing.PDF417.Internal.Codeword> getCodewordInt32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getCodeword", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "getCodeword", typeof(ZXing.PDF417.Internal.Codeword), new Type[] { typeof(int) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.getCodewordNearby(System.Int32) para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un ZXing.PDF417.Internal.Codeword. clIL_GetSimpleReturn_Desc</returns>
            /// <param name="imageRow">Parámetro 1 imageRow.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultColumn, int, ZXing.PDF417.Internal.Codeword> getCodewordNearbyInt32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getCodewordNearby", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "getCodewordNearby", typeof(ZXing.PDF417.Internal.Codeword), new Type[] { typeof(int) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.imageRowToCodewordIndex(System.Int32) para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
            /// <param name="imageRow">Parámetro 1 imageRow.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultColumn, int, int> imageRowToCodewordIndexInt32
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("imageRowToCodewordIndex", 36)]
                set
                {
                    // This is the non-public path for every instance. It pairs with 36 like
                    // imageRowToCodewordIndexInt32 above.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "imageRowToCodewordIndex", typeof(int), new Type[] { typeof(int) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultColumn.setCodeword(System.Int32,ZXing.PDF417.Internal.Codeword) para llamar a la implementación stub.</summary>
            /// <param name="imageRow">Parámetro 1 imageRow.</param>
            /// <param name="codeword">Parámetro 2 codeword.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.DetectionResultColumn, int, ZXing.PDF417.Internal.Codeword> setCodewordInt32Codeword
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("setCodeword", 20)]
                set
                {
                    // The column comes first, then the int and Codeword, in the same order as the
                    // Type array.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultColumn), null, "setCodeword", typeof(void), new Type[] { typeof(int), typeof(ZXing.PDF417.Internal.Codeword) });
                }
            }
        }
    }
}
