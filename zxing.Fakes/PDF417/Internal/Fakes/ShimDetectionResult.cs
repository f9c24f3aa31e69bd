/*
 * Redirects calls on ZXing's PDF417 DetectionResult to delegates that a test supplies, through the
 * Microsoft Fakes shim runtime. A test can replace its property accessors, its two-argument
 * constructor, ToString, and its non-public row-number adjustment routines. Each write-only
 * property hands its delegate to ShimRuntime together with the target type, method name, return
 * type and parameter types; together these pick one exact overload. Members on a
 * ShimDetectionResult object are tied to the wrapped Instance, members in AllInstances pass a null
 * instance and cover every DetectionResult, and the static members cover the constructor and the
 * static methods. The detours only take effect inside an open ShimsContext scope.
 */
using System;

namespace ZXing.PDF417.Internal.Fakes
{
    /// <summary>
    /// Shim class for ZXing.PDF417.Internal.DetectionResult
    /// </summary>
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.PDF417.Internal.DetectionResult))]
    [System.Diagnostics.DebuggerDisplayAttribute("Shim de DetectionResult")]
    public class ShimDetectionResult : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.PDF417.Internal.DetectionResult>
    {
        
            /// <summary>
            /// Initializes a new instance of the <see cref="ShimDetectionResult"/> class
            /// </summary>
        public ShimDetectionResult()
        {
        }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="ShimDetectionResult"/> class
        /// </summary>
        /// <param name="instance">The instance instance.</param>
        public ShimDetectionResult(global::ZXing.PDF417.Internal.DetectionResult instance)
             : base(instance)
        {
        }
        
            /// <summary>
            /// Sets the shim behavior to the current implementation
            /// </summary>
            public static void BehaveAsCurrent()
            {
                // With CurrentProxy, every DetectionResult member that has no explicit detour runs
                // its real implementation, so a test can replace one accessor and leave the rest
                // of the class working.
                Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
            }
            
            /// <summary>
            /// Sets the shim behavior to throw <see cref="NotImplementedException"/> for undefined behavior
            /// </summary>
            public static void BehaveAsNotImplemented()
            {
                // With NotImplemented, any member left without a detour throws, so calls the test
                // did not plan for surface at once instead of quietly running real code.
                Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
            }
        
        /// <summary>
        /// Gets or sets the shim behavior
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Only a setter exists, so the behavior cannot be read back here, and each assignment
            // replaces the behavior attached before it.
            set 
            {
                // The behavior is attached to the type rather than to one instance, so it covers
                // every DetectionResult object while the current shim context lasts.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.PDF417.Internal.DetectionResult), value);
            }
        }
        /// <summary>
        /// Stub getter for property <c>Box</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.BoundingBox> BoxGet
        {
            // The flag 20 is Public (16) plus Instance (4) from System.Reflection.BindingFlags,
            // which matches the SetShimPublicInstance call below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Box", 20)]
            set
            {
                // Uncurrify turns the parameterless Func into the form that takes the
                // DetectionResult as its first argument. Passing this.Instance limits the detour
                // to the wrapped object, and the empty Type array selects the getter, which has no
                // parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.BoundingBox>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "get_Box", typeof(global::ZXing.PDF417.Internal.BoundingBox), new Type[] {});
            }
        }
        /// <summary>
        /// Stub setter for property <c>Box</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.BoundingBox> BoxSetBoundingBox
        {
            // The Box setter is public too, so it uses the same flag 20 and the public
            // registration path as the getter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Box", 20)]
            set
            {
                // typeof(void) is a property setter's return type, and the single BoundingBox
                // entry matches its value parameter. The test's Action therefore receives each box
                // the code under test tries to assign to this instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.BoundingBox>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "set_Box", typeof(void), new Type[] { typeof(global::ZXing.PDF417.Internal.BoundingBox) });
            }
        }
        /// <summary>
        /// Stub getter for property <c>ColumnCount</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32> ColumnCountGet
        {
            // ColumnCount's getter is public and uses flag 20, unlike its setter below.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ColumnCount", 20)]
            set
            {
                // The getter is registered with an Int32 return, so a delegate returning, for
                // example, 3 makes each ColumnCount read on this instance yield 3.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "get_ColumnCount", typeof(System.Int32), new Type[] {});
            }
        }
        /// <summary>
        /// Stub setter for property <c>ColumnCount</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Int32> ColumnCountSetInt32
        {
            // The flag 36 is NonPublic (32) plus Instance (4), because set_ColumnCount is not
            // public; for the same reason the body calls SetShimNonPublicInstance instead of the
            // public variant.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ColumnCount", 36)]
            set
            {
                // The non-public path still matches by exact signature, here a void return and one
                // Int32 parameter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "set_ColumnCount", typeof(void), new Type[] { typeof(System.Int32) });
            }
        }
        /// <summary>
        /// Stub constructor <c>DetectionResult</c> with arguments:
        /// <list type="bullet">
        /// <item>
        /// <description><c>metadata</c></description>
        /// </item>
        /// <item>
        /// <description><c>box</c></description>
        /// </item>
        /// </list>
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.PDF417.Internal.DetectionResult, ZXing.PDF417.Internal.BarcodeMetadata, ZXing.PDF417.Internal.BoundingBox> ConstructorBarcodeMetadataBoundingBox
        {
            // The constructor shim is static because no instance exists yet when it must take
            // effect. It uses flag 20 because the constructor itself is a public instance member.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The null instance makes every construction through this two-argument constructor
                // run the delegate in place of the real body. The delegate is passed without
                // Uncurrify because its first parameter is already the object being built,
                // followed by metadata and box in declaration order.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, ".ctor", typeof(void), new Type[] { typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), typeof(global::ZXing.PDF417.Internal.BoundingBox) });
            }
        }
        /// <summary>
        /// Stub getter for property <c>DetectionResultColumns</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResultColumn[]> DetectionResultColumnsGet
        {
            // The DetectionResultColumns property and the getDetectionResultColumns method get
            // separate shims, so replacing one leaves calls through the other unchanged.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DetectionResultColumns", 20)]
            set
            {
                // The delegate returns a DetectionResultColumn array of any length, including an
                // empty one, and readers of this instance's property receive that array.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.DetectionResultColumn[]>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "get_DetectionResultColumns", typeof(global::ZXing.PDF417.Internal.DetectionResultColumn[]), new Type[] {});
            }
        }
        /// <summary>
        /// Stub setter for property <c>DetectionResultColumns</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.DetectionResultColumn[]> DetectionResultColumnsSetDetectionResultColumnArray
        {
            // set_DetectionResultColumns is public, hence flag 20 and the public registration.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_DetectionResultColumns", 20)]
            set
            {
                // MakeArrayType builds the DetectionResultColumn[] type at run time, equal to
                // typeof(DetectionResultColumn[]), so the parameter list matches the setter's
                // single array argument.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.DetectionResultColumn[]>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "set_DetectionResultColumns", typeof(void), new Type[] { typeof(global::ZXing.PDF417.Internal.DetectionResultColumn).MakeArrayType() });
            }
        }
        /// <summary>
        /// Stub getter for property <c>ErrorCorrectionLevel</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32> ErrorCorrectionLevelGet
        {
            // This shim class offers only a getter detour for ErrorCorrectionLevel; no setter
            // entry accompanies it.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ErrorCorrectionLevel", 20)]
            set
            {
                // The Int32 return and empty parameter list identify the getter. Because the
                // delegate is bound to one instance, that object can report a chosen level while
                // other objects report their real values.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "get_ErrorCorrectionLevel", typeof(System.Int32), new Type[] {});
            }
        }
        /// <summary>
        /// Stub getter for property <c>Metadata</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.BarcodeMetadata> MetadataGet
        {
            // Metadata's getter is public and uses flag 20, while its setter further down is
            // non-public.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Metadata", 20)]
            set
            {
                // The delegate supplies the BarcodeMetadata returned for this instance only, and
                // other DetectionResult objects are not affected by this registration.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.BarcodeMetadata>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "get_Metadata", typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), new Type[] {});
            }
        }
        /// <summary>
        /// Stub setter for property <c>Metadata</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.BarcodeMetadata> MetadataSetBarcodeMetadata
        {
            // The flag 36 marks set_Metadata as a non-public instance member, so it goes through
            // the non-public registration path.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Metadata", 36)]
            set
            {
                // The setter takes one BarcodeMetadata parameter and returns void; the Action
                // receives each metadata value that this instance's own code tries to store.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.BarcodeMetadata>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "set_Metadata", typeof(void), new Type[] { typeof(global::ZXing.PDF417.Internal.BarcodeMetadata) });
            }
        }
        /// <summary>
        /// Stub getter for property <c>RowCount</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32> RowCountGet
        {
            // Like ErrorCorrectionLevel, RowCount is exposed here only through a getter detour.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_RowCount", 20)]
            set
            {
                // Returning an Int32 such as 0 for this instance lets a test drive the code paths
                // that read RowCount with a chosen value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "get_RowCount", typeof(System.Int32), new Type[] {});
            }
        }
        /// <summary>
        /// Stub method for <c>ToString</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String> ToString
        {
            // Because this property is named ToString, it hides the inherited ToString method when
            // referenced as a member of ShimDetectionResult.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
            set
            {
                // The String return with no parameters targets DetectionResult's own ToString, so
                // a test can return fixed text to keep log or assertion output predictable.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.String>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "ToString", typeof(System.String), new Type[] {});
            }
        }
        /// <summary>
        /// Stub method for <c>adjustIndicatorColumnRowNumbers</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.DetectionResultColumn> adjustIndicatorColumnRowNumbersDetectionResultColumn
        {
            // adjustIndicatorColumnRowNumbers is non-public, hence flag 36. A test can still
            // detour it even though the test cannot call it directly.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustIndicatorColumnRowNumbers", 36)]
            set
            {
                // The single DetectionResultColumn parameter is passed through to the Action, so a
                // test can observe which column object this instance passes to the step.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.DetectionResultColumn>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "adjustIndicatorColumnRowNumbers", typeof(void), new Type[] { typeof(global::ZXing.PDF417.Internal.DetectionResultColumn) });
            }
        }
        /// <summary>
        /// Stub method for <c>adjustRowNumber</c>
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, global::ZXing.PDF417.Internal.Codeword, System.Boolean> adjustRowNumberCodewordCodeword
        {
            // The flag 40 is NonPublic (32) plus Static (8), which matches SetShimNonPublicStatic;
            // no instance is involved.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumber", 40)]
            set
            {
                // Static detours take the delegate as it is, without Uncurrify, because there is
                // no receiver. The two Codeword parameters and the bool return pin down this
                // method's signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.PDF417.Internal.DetectionResult), "adjustRowNumber", typeof(System.Boolean), new Type[] { typeof(global::ZXing.PDF417.Internal.Codeword), typeof(global::ZXing.PDF417.Internal.Codeword) });
            }
        }
        /// <summary>
        /// Stub method for <c>adjustRowNumberIfValid</c>
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Int32, global::System.Int32, global::ZXing.PDF417.Internal.Codeword, System.Int32> adjustRowNumberIfValidInt32Int32Codeword
        {
            // adjustRowNumberIfValid is also a non-public static method with flag 40, so one
            // assignment detours it for every caller at once.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumberIfValid", 40)]
            set
            {
                // The Type array lists Int32, Int32 and Codeword with an Int32 result, in the same
                // order as the delegate's type arguments.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(ZXing.PDF417.Internal.DetectionResult), "adjustRowNumberIfValid", typeof(System.Int32), new Type[] { typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::ZXing.PDF417.Internal.Codeword) });
            }
        }
        /// <summary>
        /// Stub method for <c>adjustRowNumbers</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32> adjustRowNumbers
        {
            // This is the parameterless adjustRowNumbers overload returning Int32. The
            // three-argument overload has its own shim further down, with the same name and the
            // same flags.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbers", 36)]
            set
            {
                // The empty Type array and the Int32 return are what separate this overload from
                // the void overload that takes two Int32 values and a Codeword array.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "adjustRowNumbers", typeof(System.Int32), new Type[] {});
            }
        }
        /// <summary>
        /// Stub method for <c>adjustRowNumbersByRow</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32> adjustRowNumbersByRow
        {
            // adjustRowNumbersByRow is a non-public instance method with flag 36, and a test can
            // have it return any chosen Int32 on this instance.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbersByRow", 36)]
            set
            {
                // Uncurrify turns the test's Func of Int32 into one that takes the DetectionResult
                // first, matching the receiver argument of an instance method.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "adjustRowNumbersByRow", typeof(System.Int32), new Type[] {});
            }
        }
        /// <summary>
        /// Stub method for <c>adjustRowNumbersFromBothRI</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action adjustRowNumbersFromBothRI
        {
            // The plain FakesDelegates.Action has no type arguments because
            // adjustRowNumbersFromBothRI takes no parameters and returns nothing.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbersFromBothRI", 36)]
            set
            {
                // The Uncurrify overload with DetectionResult as its only type argument converts
                // the plain Action into one that receives the instance. typeof(void) and the empty
                // array complete the signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "adjustRowNumbersFromBothRI", typeof(void), new Type[] {});
            }
        }
        /// <summary>
        /// Stub method for <c>adjustRowNumbersFromLRI</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32> adjustRowNumbersFromLRI
        {
            // adjustRowNumbersFromLRI is a non-public instance method with flag 36. Detouring it
            // apart from adjustRowNumbersFromRRI lets a test replace one of the two and keep the
            // other real.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbersFromLRI", 36)]
            set
            {
                // It returns Int32 like the other parameterless adjustment methods, so the same
                // two-argument Uncurrify form is used.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "adjustRowNumbersFromLRI", typeof(System.Int32), new Type[] {});
            }
        }
        /// <summary>
        /// Stub method for <c>adjustRowNumbersFromRRI</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<System.Int32> adjustRowNumbersFromRRI
        {
            // adjustRowNumbersFromRRI uses flag 36 and mirrors the registration above it.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbersFromRRI", 36)]
            set
            {
                // Both methods take no parameters and return Int32, so the method name string is
                // the only thing that separates this registration from the LRI one.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "adjustRowNumbersFromRRI", typeof(System.Int32), new Type[] {});
            }
        }
        /// <summary>
        /// Stub method for <c>adjustRowNumbers</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Int32, global::System.Int32, global::ZXing.PDF417.Internal.Codeword[]> adjustRowNumbersInt32Int32CodewordArray
        {
            // This entry has the same name and flags as the parameterless adjustRowNumbers shim;
            // only the parameter and return types below set it apart.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbers", 36)]
            set
            {
                // Uncurrify takes four type arguments here: the instance first, then the two Int32
                // values and the Codeword array in declaration order. MakeArrayType supplies the
                // Codeword[] parameter type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32, global::System.Int32, global::ZXing.PDF417.Internal.Codeword[]>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "adjustRowNumbers", typeof(void), new Type[] { typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::ZXing.PDF417.Internal.Codeword).MakeArrayType() });
            }
        }
        /// <summary>
        /// Stub method for <c>getDetectionResultColumns</c>
        /// </summary>
        /// <remarks>
        /// <para><b>For instance shims:</b></para>
        /// <para> This stub applies to the instance being shimmed.</para>
        /// </remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResultColumn[]> getDetectionResultColumns
        {
            // getDetectionResultColumns is a public instance method with flag 20, and its shim is
            // separate from the one for the DetectionResultColumns property getter.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getDetectionResultColumns", 20)]
            set
            {
                // The DetectionResultColumn array comes back for this instance only; other
                // instances are unaffected by this registration.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.DetectionResultColumn[]>(value), typeof(ZXing.PDF417.Internal.DetectionResult), this.Instance, "getDetectionResultColumns", typeof(global::ZXing.PDF417.Internal.DetectionResultColumn[]), new Type[] {});
            }
        }
        
        /// <summary>
        /// Shims that apply to all instances of <c>DetectionResult</c>
        /// </summary>
        public static class AllInstances
        {
                /// <summary>
                /// Stub getter for property <c>Box</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.BoundingBox> BoxGet
                {
                    // The AllInstances variants take the DetectionResult explicitly as the first
                    // delegate parameter, so one delegate can tell objects apart by that argument.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Box", 20)]
                    set
                    {
                        // A null instance registers the detour for every DetectionResult, so the
                        // delegate is passed unchanged instead of going through Uncurrify.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "get_Box", typeof(global::ZXing.PDF417.Internal.BoundingBox), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub setter for property <c>Box</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.BoundingBox> BoxSetBoundingBox
                {
                    // set_Box stays public with flag 20 in the all-instances form.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Box", 20)]
                    set
                    {
                        // The Action receives each instance plus the BoundingBox it was about to
                        // store, so a test can record or ignore assignments across all objects.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "set_Box", typeof(void), new Type[] { typeof(global::ZXing.PDF417.Internal.BoundingBox) });
                    }
                }
                /// <summary>
                /// Stub getter for property <c>ColumnCount</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32> ColumnCountGet
                {
                    // The delegate serves the ColumnCount getter for every instance and can
                    // compute a value from the instance it receives, returning a different count
                    // per object.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ColumnCount", 20)]
                    set
                    {
                        // Passing null as the instance argument is what widens this from one
                        // object to the whole type; the rest of the call matches the per-instance
                        // registration.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "get_ColumnCount", typeof(System.Int32), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub setter for property <c>ColumnCount</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32> ColumnCountSetInt32
                {
                    // The non-public ColumnCount setter uses flag 36 again and is detoured for all
                    // instances through the non-public path.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ColumnCount", 36)]
                    set
                    {
                        // The Action gets the target instance and the Int32 value. If it stores
                        // nothing, ColumnCount assignments have no effect on any object while the
                        // detour is active.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "set_ColumnCount", typeof(void), new Type[] { typeof(System.Int32) });
                    }
                }
                /// <summary>
                /// Stub getter for property <c>DetectionResultColumns</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.DetectionResultColumn[]> DetectionResultColumnsGet
                {
                    // This covers the DetectionResultColumns getter on every DetectionResult,
                    // while the getDetectionResultColumns method has its own all-instances shim at
                    // the end.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DetectionResultColumns", 20)]
                    set
                    {
                        // The delegate gets the instance and returns a DetectionResultColumn
                        // array; a null return reaches every caller that reads the property.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "get_DetectionResultColumns", typeof(global::ZXing.PDF417.Internal.DetectionResultColumn[]), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub setter for property <c>DetectionResultColumns</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.DetectionResultColumn[]> DetectionResultColumnsSetDetectionResultColumnArray
                {
                    // The public setter with flag 20 is registered across all instances.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_DetectionResultColumns", 20)]
                    set
                    {
                        // MakeArrayType again forms the DetectionResultColumn[] parameter type
                        // that the setter expects.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "set_DetectionResultColumns", typeof(void), new Type[] { typeof(global::ZXing.PDF417.Internal.DetectionResultColumn).MakeArrayType() });
                    }
                }
                /// <summary>
                /// Stub getter for property <c>ErrorCorrectionLevel</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32> ErrorCorrectionLevelGet
                {
                    // The public ErrorCorrectionLevel getter uses flag 20 and is detoured for all
                    // instances.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ErrorCorrectionLevel", 20)]
                    set
                    {
                        // The delegate maps each DetectionResult to an Int32 level, either a
                        // constant or a value derived from the instance passed in.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "get_ErrorCorrectionLevel", typeof(System.Int32), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub getter for property <c>Metadata</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.BarcodeMetadata> MetadataGet
                {
                    // The public Metadata getter uses flag 20 and is detoured type-wide.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_Metadata", 20)]
                    set
                    {
                        // Every read of Metadata on any DetectionResult runs the delegate, which
                        // receives the instance and returns the BarcodeMetadata to use.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "get_Metadata", typeof(global::ZXing.PDF417.Internal.BarcodeMetadata), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub setter for property <c>Metadata</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.BarcodeMetadata> MetadataSetBarcodeMetadata
                {
                    // The non-public Metadata setter uses flag 36 here, just as in the
                    // per-instance form.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_Metadata", 36)]
                    set
                    {
                        // The Action receives the instance and the metadata being stored, and runs
                        // in place of the real setter while the detour is active.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "set_Metadata", typeof(void), new Type[] { typeof(global::ZXing.PDF417.Internal.BarcodeMetadata) });
                    }
                }
                /// <summary>
                /// Stub getter for property <c>RowCount</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32> RowCountGet
                {
                    // The RowCount getter uses flag 20 and is detoured across all instances.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_RowCount", 20)]
                    set
                    {
                        // The delegate receives the instance, so it can, for example, return 0 for
                        // one object and 5 for another.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "get_RowCount", typeof(System.Int32), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub method for <c>ToString</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, global::System.String> ToString01
                {
                    // This member is named ToString01 rather than ToString, but it still targets
                    // the method named ToString given in the string below.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ToString", 20)]
                    set
                    {
                        // The detour replaces ToString on every DetectionResult; the delegate
                        // receives the instance and returns the text to produce.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "ToString", typeof(System.String), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub method for <c>adjustIndicatorColumnRowNumbers</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.DetectionResultColumn> adjustIndicatorColumnRowNumbersDetectionResultColumn
                {
                    // This non-public instance method uses flag 36 and is detoured type-wide.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustIndicatorColumnRowNumbers", 36)]
                    set
                    {
                        // The Action receives the owning DetectionResult and then the
                        // DetectionResultColumn argument, for every call on any instance.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "adjustIndicatorColumnRowNumbers", typeof(void), new Type[] { typeof(global::ZXing.PDF417.Internal.DetectionResultColumn) });
                    }
                }
                /// <summary>
                /// Stub method for <c>adjustRowNumbers</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, System.Int32> adjustRowNumbers
                {
                    // This is the parameterless adjustRowNumbers overload for all instances; the
                    // three-argument overload has its own entry below.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbers", 36)]
                    set
                    {
                        // The Int32 return plus the empty Type array picks the parameterless
                        // overload rather than the void one.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "adjustRowNumbers", typeof(System.Int32), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub method for <c>adjustRowNumbersByRow</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, System.Int32> adjustRowNumbersByRow
                {
                    // adjustRowNumbersByRow is non-public with flag 36 and is detoured for all
                    // instances.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbersByRow", 36)]
                    set
                    {
                        // The delegate maps each instance to the Int32 result used in place of the
                        // real one.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "adjustRowNumbersByRow", typeof(System.Int32), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub method for <c>adjustRowNumbersFromBothRI</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.DetectionResult> adjustRowNumbersFromBothRI
                {
                    // The Action takes only DetectionResult because the target method takes no
                    // arguments and returns void.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbersFromBothRI", 36)]
                    set
                    {
                        // typeof(void) and the empty array complete the signature, so the detour
                        // runs on each instance that calls the method during the context.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "adjustRowNumbersFromBothRI", typeof(void), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub method for <c>adjustRowNumbersFromLRI</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, System.Int32> adjustRowNumbersFromLRI
                {
                    // adjustRowNumbersFromLRI is a non-public instance method with flag 36,
                    // detoured type-wide.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbersFromLRI", 36)]
                    set
                    {
                        // Its signature matches the RRI method below, so the name string is what
                        // separates the two registrations.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "adjustRowNumbersFromLRI", typeof(System.Int32), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub method for <c>adjustRowNumbersFromRRI</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, System.Int32> adjustRowNumbersFromRRI
                {
                    // adjustRowNumbersFromRRI is a non-public instance method with flag 36,
                    // detoured type-wide.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbersFromRRI", 36)]
                    set
                    {
                        // Shimming this method alone leaves the LRI variant running its real code
                        // on every instance.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "adjustRowNumbersFromRRI", typeof(System.Int32), new Type[] {});
                    }
                }
                /// <summary>
                /// Stub method for <c>adjustRowNumbers</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.DetectionResult, global::System.Int32, global::System.Int32, global::ZXing.PDF417.Internal.Codeword[]> adjustRowNumbersInt32Int32CodewordArray
                {
                    // This entry shares the adjustRowNumbers name with the parameterless entry
                    // above, and the parameter list below selects this overload.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("adjustRowNumbers", 36)]
                    set
                    {
                        // Two Int32 values and a Codeword[] built by MakeArrayType, with a void
                        // return, identify the three-argument overload; the Action receives the
                        // instance first.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "adjustRowNumbers", typeof(void), new Type[] { typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::ZXing.PDF417.Internal.Codeword).MakeArrayType() });
                    }
                }
                /// <summary>
                /// Stub method for <c>getDetectionResultColumns</c>
                /// </summary>
                public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.DetectionResult, global::ZXing.PDF417.Internal.DetectionResultColumn[]> getDetectionResultColumns
                {
                    // The public getDetectionResultColumns method uses flag 20 and is detoured for
                    // every instance.
                    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("getDetectionResultColumns", 20)]
                    set
                    {
                        // This shim is separate from the DetectionResultColumns getter shim, so a
                        // test that replaces the property for all instances leaves this method
                        // running its real code unless the test detours it too.
                        global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(ZXing.PDF417.Internal.DetectionResult), null, "getDetectionResultColumns", typeof(global::ZXing.PDF417.Internal.DetectionResultColumn[]), new Type[] {});
                    }
                }
        }
    }
}
