namespace ZXing.PDF417.Internal.Fakes
{
    using System;
    using Microsoft.QualityTools.Testing.Fakes;
    using System.Diagnostics;
        
        /// <summary>Shim para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de DetectionResultRowIndicatorColumn")]
    public class ShimDetectionResultRowIndicatorColumn : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn>
    {
        
        /// <summary>Crea un nuevo contenedor de redirección vacío.Al usar este constructor, <see cref="Fakes.ShimDetectionResultRowIndicatorColumn.Instance" /> debe asignarse a una instancia no nula.</summary>
        public ShimDetectionResultRowIndicatorColumn()
        {
        }
        
        /// <summary>Crea un nuevo contenedor de redirección que envuelve el <paramref name="instance"/> especificado.</summary>
        /// <param name="instance">Objeto al que se hará referencia en la redirección.</param>
        public ShimDetectionResultRowIndicatorColumn(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn instance) : 
                base(instance)
        {
        }

        /// <summary>Restablece el comportamiento de reserva de todos los miembros de todas las instancias de tipo en un estado de ejecución.</summary>
        public static void BehaveAsCurrent()
        {
            // Applies to every DetectionResultRowIndicatorColumn instance at once and makes
            // members without a delegate run their own code.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Lanza explícitamente un <see cref="Microsoft.QualityTools.Testing.Fakes.Stubs.StubNotImplementedException"/> cuando se invoca cualquier método que rediriga explícitamente.</summary>
        public static void BehaveAsNotImplemented()
        {
            // From here on, members of this type that have no delegate throw for all instances,
            // until Behavior is assigned again.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Establece el comportamiento de reserva de los métodos y propiedades con el supuesto que<br></br><br></br>- Todos los métodos sin valor (procs) no harían nada<br></br>- Métodos IEnumerable y propiedades devuelven una colección vacía<br></br> (IEnumerator no tiene elementos para pasar por alto)<br></br>- Valores porciones (números enteros, cadenas, etc.) devuelve null/0/false<br></br>- Tipos de referencia (distintos de IEnumerable) usar este algoritmo de forma recursiva<br></br> recibido el mismo comportamiento predeterminado</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // There is no getter, so the earlier behavior cannot be read back before it is
            // replaced.
            set
            {
                // Attached to DetectionResultRowIndicatorColumn only. What
                // ShimDetectionResultColumn.Behavior sets is attached to a different type object.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), value);
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.DetectionResultRowIndicatorColumn02 para llamar a la implementación stub.</summary>
        /// <param name="box">Parámetro 1 box.</param>
        /// <param name="isLeft">Parámetro 2 isLeft.</param>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, ZXing.PDF417.Internal.BoundingBox, bool> ConstructorBoundingBoxBoolean
        {
            // This is static because the object does not exist yet. The delegate receives the new
            // column, then the box, then isLeft.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The Type array order, BoundingBox then bool, must match the constructor. With
                // the order swapped, the registration describes another signature.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, ".ctor", typeof(void), new Type[] { typeof(ZXing.PDF417.Internal.BoundingBox), typeof(bool) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.IsLeft para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un Boolean. clIL_GetSimpleReturn_Desc</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> IsLeftGet
        {
            // Registered per object, against this.Instance at assignment time, so Instance has to
            // be set before this line runs.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_IsLeft", 20)]
            set
            {
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, bool>(value), typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), this.Instance, "get_IsLeft", typeof(bool), new Type[0]);
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.IsLeft para llamar a la implementación stub.</summary>
        /// <param name="value">Valor que se escribirá en la propiedad.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> IsLeftSetBoolean
        {
            // set_IsLeft carries 20 and the public call, while set_Box in
            // ShimDetectionResultColumn carries 36. Keep the attribute number and the call in
            // step.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_IsLeft", 20)]
            set
            {
                // The setter returns nothing, so typeof(void) is the return type and the bool is
                // the only parameter.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, bool>(value), typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), this.Instance, "set_IsLeft", typeof(void), new Type[] { typeof(bool) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.ToString01 para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un String. clIL_GetSimpleReturn_Desc</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
            set
            {
                // Registered against DetectionResultRowIndicatorColumn, separately from the
                // ToString shim in ShimDetectionResultColumn.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, string>(value), typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), this.Instance, "ToString", typeof(string), new Type[0]);
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.adjustCompleteIndicatorColumnRowNumbers(ZXing.PDF417.Internal.BarcodeMetadata) para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
        /// <param name="barcodeMetadata">Parámetro 1 barcodeMetadata.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.BarcodeMetadata, int> adjustCompleteIndicatorColumnRowNumbersBarcodeMetadata
        {
            // The complete and incomplete variants share one signature, BarcodeMetadata to int.
            // Only the name string separates them.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustCompleteIndicatorColumnRowNumbers", 20)]
            set
            {
                // After Uncurrify the delegate gets the column, then the metadata, and returns the
                // int.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, ZXing.PDF417.Internal.BarcodeMetadata, int>(value), typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), this.Instance, "adjustCompleteIndicatorColumnRowNumbers", typeof(int), new Type[] { typeof(ZXing.PDF417.Internal.BarcodeMetadata) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.adjustIncompleteIndicatorColumnRowNumbers(ZXing.PDF417.Internal.BarcodeMetadata) para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
        /// <param name="barcodeMetadata">Parámetro 1 barcodeMetadata.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.BarcodeMetadata, int> adjustIncompleteIndicatorColumnRowNumbersBarcodeMetadata
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustIncompleteIndicatorColumnRowNumbers", 20)]
            set
            {
                // Same shape as the complete variant above. Check the name string when editing
                // either one.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, ZXing.PDF417.Internal.BarcodeMetadata, int>(value), typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), this.Instance, "adjustIncompleteIndicatorColumnRowNumbers", typeof(int), new Type[] { typeof(ZXing.PDF417.Internal.BarcodeMetadata) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.getBarcodeMetadata para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un ZXing.PDF417.Internal.BarcodeMetadata. clIL_GetSimpleReturn_Desc</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.BarcodeMetadata> getBarcodeMetadata
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getBarcodeMetadata", 20)]
            set
            {
                // This is parameterless, so the Type array is empty. Uncurrify adds the column as
                // the only argument.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, ZXing.PDF417.Internal.BarcodeMetadata>(value), typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), this.Instance, "getBarcodeMetadata", typeof(ZXing.PDF417.Internal.BarcodeMetadata), new Type[0]);
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.getRowHeights para llamar a la implementación stub.</summary>
        /// <returns>Devuelve un Int32[]. clIL_GetSimpleReturn_Desc</returns>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[]> getRowHeights
        {
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getRowHeights", 20)]
            set
            {
                // The return type is typeof(int[]). Whatever array the delegate returns reaches
                // the caller for this one column.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, int[]>(value), typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), this.Instance, "getRowHeights", typeof(int[]), new Type[0]);
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.removeIncorrectCodewords(ZXing.PDF417.Internal.Codeword[],ZXing.PDF417.Internal.BarcodeMetadata) para llamar a la implementación stub.</summary>
        /// <param name="codewords">Parámetro 1 codewords.</param>
        /// <param name="metadata">Parámetro 2 metadata.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.Codeword[], ZXing.PDF417.Internal.BarcodeMetadata> removeIncorrectCodewordsCodewordArrayBarcodeMetadata
        {
            // Marked 36 and paired with the non-public call. This is the only non-public member
            // shimmed in this class.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("removeIncorrectCodewords", 36)]
            set
            {
                // The parameters are in the order Codeword[], then BarcodeMetadata. Uncurrify puts
                // the column in front of both.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, ZXing.PDF417.Internal.Codeword[], ZXing.PDF417.Internal.BarcodeMetadata>(value), typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), this.Instance, "removeIncorrectCodewords", typeof(void), new Type[] { typeof(ZXing.PDF417.Internal.Codeword[]), typeof(ZXing.PDF417.Internal.BarcodeMetadata) });
            }
        }
        
        /// <summary>Establece el atajo de ejecución para ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.setRowNumbers() para llamar a la implementación stub.</summary>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action setRowNumbers
        {
            // This is a plain Action with no parameters or result.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("setRowNumbers", 20)]
            set
            {
                // Uncurrify with a single type argument turns the Action into one that takes only
                // the column.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn>(value), typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), this.Instance, "setRowNumbers", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Contenedor de redirección para todas las instancias.</summary>
        public static class AllInstances
        {
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.IsLeft para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un Boolean. clIL_GetSimpleReturn_Desc</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, bool> IsLeftGet
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_IsLeft", 20)]
                set
                {
                    // A null instance covers every row-indicator column, including ones
                    // constructed later.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, "get_IsLeft", typeof(bool), new Type[0]);
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.IsLeft para llamar a la implementación stub.</summary>
            /// <param name="value">Valor que se escribirá en la propiedad.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, bool> IsLeftSetBoolean
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_IsLeft", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, "set_IsLeft", typeof(void), new Type[] { typeof(bool) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.ToString01 para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un String. clIL_GetSimpleReturn_Desc</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, string> ToString01
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
                set
                {
                    // Named ToString01 but registered for "ToString". The name string decides the
                    // member.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, "ToString", typeof(string), new Type[0]);
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.adjustCompleteIndicatorColumnRowNumbers(ZXing.PDF417.Internal.BarcodeMetadata) para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
            /// <param name="barcodeMetadata">Parámetro 1 barcodeMetadata.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, ZXing.PDF417.Internal.BarcodeMetadata, int> adjustCompleteIndicatorColumnRowNumbersBarcodeMetadata
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustCompleteIndicatorColumnRowNumbers", 20)]
                set
                {
                    // The delegate takes the column first, then the metadata, and returns the int.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, "adjustCompleteIndicatorColumnRowNumbers", typeof(int), new Type[] { typeof(ZXing.PDF417.Internal.BarcodeMetadata) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.adjustIncompleteIndicatorColumnRowNumbers(ZXing.PDF417.Internal.BarcodeMetadata) para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un Int32. clIL_GetSimpleReturn_Desc</returns>
            /// <param name="barcodeMetadata">Parámetro 1 barcodeMetadata.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, ZXing.PDF417.Internal.BarcodeMetadata, int> adjustIncompleteIndicatorColumnRowNumbersBarcodeMetadata
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustIncompleteIndicatorColumnRowNumbers", 20)]
                set
                {
                    // This has the same signature as the complete variant, so only
                    // "adjustIncompleteIndicatorColumnRowNumbers" distinguishes them.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, "adjustIncompleteIndicatorColumnRowNumbers", typeof(int), new Type[] { typeof(ZXing.PDF417.Internal.BarcodeMetadata) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.getBarcodeMetadata para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un ZXing.PDF417.Internal.BarcodeMetadata. clIL_GetSimpleReturn_Desc</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, ZXing.PDF417.Internal.BarcodeMetadata> getBarcodeMetadata
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getBarcodeMetadata", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, "getBarcodeMetadata", typeof(ZXing.PDF417.Internal.BarcodeMetadata), new Type[0]);
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.getRowHeights para llamar a la implementación stub.</summary>
            /// <returns>Devuelve un Int32[]. clIL_GetSimpleReturn_Desc</returns>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, int[]> getRowHeights
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getRowHeights", 20)]
                set
                {
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, "getRowHeights", typeof(int[]), new Type[0]);
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.removeIncorrectCodewords(ZXing.PDF417.Internal.Codeword[],ZXing.PDF417.Internal.BarcodeMetadata) para llamar a la implementación stub.</summary>
            /// <param name="codewords">Parámetro 1 codewords.</param>
            /// <param name="metadata">Parámetro 2 metadata.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn, ZXing.PDF417.Internal.Codeword[], ZXing.PDF417.Internal.BarcodeMetadata> removeIncorrectCodewordsCodewordArrayBarcodeMetadata
            {
                // The number 36 and SetShimNonPublicInstance below go together, as in the
                // per-instance form.
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("removeIncorrectCodewords", 36)]
                set
                {
                    // The column comes first, then Codeword[] and BarcodeMetadata, in the Type
                    // array's order.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, "removeIncorrectCodewords", typeof(void), new Type[] { typeof(ZXing.PDF417.Internal.Codeword[]), typeof(ZXing.PDF417.Internal.BarcodeMetadata) });
                }
            }
        
            /// <summary>Establece el atajo de ejecución para  ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn.setRowNumbers() para llamar a la implementación stub.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn> setRowNumbers
            {
                [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("setRowNumbers", 20)]
                set
                {
                    // This is parameterless apart from the column, so the Type array is empty and
                    // the return type is void.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResultRowIndicatorColumn), null, "setRowNumbers", typeof(void), new Type[0]);
                }
            }
        }
    }
}
