using Microsoft.QualityTools.Testing.Fakes;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Shim class for ZXing.Client.Result.VINParsedResult
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCode()]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.Client.Result.VINParsedResult))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de VINParsedResult")]
    public class ShimVINParsedResult : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Client.Result.VINParsedResult>
    {
        #region Constructors
        /// <summary>
        /// Initializes a runtime instance of the <see cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" /> shim class to wrap and redirect all instance methods of <see cref="ZXing.Client.Result.VINParsedResult" />.
        /// </summary>
        public ShimVINParsedResult()
        {
        }

        /// <summary>
        /// Initializes a runtime instance of the <see cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" /> shim class to wrap and to redirect a specific instance of <see cref="ZXing.Client.Result.VINParsedResult" />.
        /// </summary>
        /// <param name="instance">The instance of VINParsedResult to shim.</param>
        public ShimVINParsedResult(global::ZXing.Client.Result.VINParsedResult instance)
            : base(instance)
        {
       }
        #endregion


        #region Static Methods
        /// <summary>
        /// For all instances of <see cref="ZXing.Client.Result.VINParsedResult" />, change the behavior of all methods to their default current behavior.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy forwards to whatever ShimBehaviors.Current is at the moment of each
            // call, so a later change to the process-wide behavior also reaches this type.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// For all instances of <see cref="ZXing.Client.Result.VINParsedResult" />, change the behavior of all methods to <see cref="Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior.InvokeBehavior" />.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, calling any VINParsedResult member that has no delegate set
            // throws ShimNotImplementedException, so an unplanned call fails the test instead of
            // running the real code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        #endregion

        #region Static Properties
        /// <summary>
        ///  Gets or sets the behavior of the shim for all instances of <see cref="ZXing.Client.Result.VINParsedResult" />.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Only a setter exists, so the behavior in force cannot be read back through this
            // property. A test that wants to restore an earlier behavior must keep its own
            // reference to it.
            set
            {
                // The behavior is attached to the type rather than to Instance. It therefore
                // covers members without a delegate on every VINParsedResult, not just the wrapped
                // one, while the ShimsContext stays open.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.Client.Result.VINParsedResult), value);
            }
        }
        #endregion
        #region Static Delegates
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VINParsedResult(string, string, string, string, string, string, int, char, string)" /> is called on an instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VINParsedResult(string, string, string, string, string, string, int, char, string)" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.String, System.String, System.String, System.String, System.String, System.String, System.Int32, System.Char, System.String}" />
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, string, string, string, string, string, string, int, char, string> ConstructorStringStringStringStringStringStringInt32CharString
        {
            // The ".ctor" name here and in the call below must stay identical. The value 20 goes
            // with SetShimPublicInstance throughout this file, so changing one without the other
            // breaks the pairing.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 20)]
            set
            {
                // The lookup matches ".ctor" by this exact parameter list, in this order: six
                // strings, an int, a char, then a string. Each entry must line up one-for-one with
                // the delegate's type arguments after the leading VINParsedResult. The instance
                // argument is null because the object being built reaches the delegate as its
                // first parameter instead.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, ".ctor", typeof(void), new global::System.Type[] { typeof(string), typeof(string), typeof(string), typeof(string), typeof(string), typeof(string), typeof(int), typeof(char), typeof(string) });
            }
        }
        #endregion
        #region Delegates
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.CountryCode" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.CountryCode" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> CountryCodeGet
        {
            // The name must match "get_CountryCode" in the call below. The value 20 goes with
            // SetShimPublicInstance, the pairing every getter in this file uses.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CountryCode", 20)]
            set
            {
                // Uncurrify turns the instance-free Func<string> into one that takes the
                // VINParsedResult first. Passing Instance limits the replacement to the wrapped
                // object, so other objects keep their normal CountryCode getter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_CountryCode", typeof(string), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.CountryCode" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.CountryCode" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> CountryCodeSetString
        {
            // The value 36 pairs with SetShimNonPublicInstance below, and 20 pairs with the public
            // calls. Keep the attribute and the call in step when editing.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_CountryCode", 36)]
            set
            {
                // The setter is registered as non-public, unlike the public getter. The 36 on the
                // attribute and SetShimNonPublicInstance here must change together, because a
                // public lookup does not match this setter. The one-entry type array matches the
                // string value argument.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "set_CountryCode", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.DisplayResult" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.DisplayResult" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> DisplayResultGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DisplayResult", 20)]
            set
            {
                // Only a getter shim exists for DisplayResult; this class offers no delegate for a
                // DisplayResult setter. The empty type array marks the getter as parameterless.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_DisplayResult", typeof(string), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.ModelYear" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.ModelYear" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.Int32}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> ModelYearGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ModelYear", 20)]
            set
            {
                // The Uncurrify type argument int and typeof(int) must agree with ModelYear's
                // declared type. Whatever int the delegate returns reaches the caller unchanged,
                // because nothing here checks its range.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, int>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_ModelYear", typeof(int), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.ModelYear" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.ModelYear" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.Int32}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> ModelYearSetInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ModelYear", 36)]
            set
            {
                // The setter takes a single int. The Action<int> type argument and the one-entry
                // type array must both say int, or the setter lookup does not match.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, int>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "set_ModelYear", typeof(void), new global::System.Type[] { typeof(int) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.PlantCode" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.PlantCode" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.Char}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<char> PlantCodeGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PlantCode", 20)]
            set
            {
                // PlantCode returns a char, not a string. Both the Uncurrify type argument and
                // typeof(char) must say char, or the getter lookup does not match.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, char>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_PlantCode", typeof(char), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.PlantCode" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.PlantCode" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.Char}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<char> PlantCodeSetChar
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_PlantCode", 36)]
            set
            {
                // The char in the type array is the value argument of set_PlantCode. Registration
                // is non-public, in line with the other setters in this file.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, char>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "set_PlantCode", typeof(void), new global::System.Type[] { typeof(char) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.SequentialNumber" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.SequentialNumber" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> SequentialNumberGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_SequentialNumber", 20)]
            set
            {
                // SequentialNumber follows the same string getter pattern as CountryCode. Only the
                // wrapped instance is redirected, because Instance is passed in place of null.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_SequentialNumber", typeof(string), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.SequentialNumber" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.SequentialNumber" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> SequentialNumberSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_SequentialNumber", 36)]
            set
            {
                // The non-public registration mirrors the other setters. The single string entry
                // is the value being assigned.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "set_SequentialNumber", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VIN" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VIN" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> VINGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_VIN", 20)]
            set
            {
                // Only the wrapped object's VIN getter is replaced. Other VINParsedResult objects
                // still return their own stored VIN unless AllInstances.VINGet is set.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_VIN", typeof(string), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VIN" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VIN" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> VINSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_VIN", 36)]
            set
            {
                // The VIN setter is non-public, so only code that can reach that setter goes
                // through this shim, and only for the wrapped object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "set_VIN", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleAttributes" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleAttributes" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> VehicleAttributesGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_VehicleAttributes", 20)]
            set
            {
                // The empty type array marks the VehicleAttributes getter as parameterless, and
                // the return type is string.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_VehicleAttributes", typeof(string), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleAttributes" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleAttributes" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> VehicleAttributesSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_VehicleAttributes", 36)]
            set
            {
                // This is registered with SetShimNonPublicInstance because set_VehicleAttributes
                // is not public. The value 36 on the attribute must stay paired with it.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "set_VehicleAttributes", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleDescriptorSection" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleDescriptorSection" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> VehicleDescriptorSectionGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_VehicleDescriptorSection", 20)]
            set
            {
                // The getter for VehicleDescriptorSection returns a string. Its lookup uses the
                // exact member name "get_VehicleDescriptorSection", so a renamed property would no
                // longer match.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_VehicleDescriptorSection", typeof(string), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleDescriptorSection" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleDescriptorSection" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> VehicleDescriptorSectionSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_VehicleDescriptorSection", 36)]
            set
            {
                // The one-entry string array is the value argument of the non-public
                // set_VehicleDescriptorSection.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "set_VehicleDescriptorSection", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleIdentifierSection" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleIdentifierSection" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> VehicleIdentifierSectionGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_VehicleIdentifierSection", 20)]
            set
            {
                // VehicleIdentifierSection is redirected only for Instance. Objects not wrapped by
                // this shim read their own value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_VehicleIdentifierSection", typeof(string), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleIdentifierSection" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleIdentifierSection" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> VehicleIdentifierSectionSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_VehicleIdentifierSection", 36)]
            set
            {
                // This is the non-public setter, matched by name plus a single string parameter.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "set_VehicleIdentifierSection", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.WorldManufacturerID" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.WorldManufacturerID" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> WorldManufacturerIDGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_WorldManufacturerID", 20)]
            set
            {
                // WorldManufacturerID follows the same public string getter pairing, with 20 and
                // SetShimPublicInstance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "get_WorldManufacturerID", typeof(string), new global::System.Type[] {  });
            }
        }
        /// <summary>
        /// Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.WorldManufacturerID" /> is called on a specific instance of <see cref="global::ZXing.Client.Result.VINParsedResult" />. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.WorldManufacturerID" /> calls the shim.
        /// </summary>
        /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
        /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
        /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{System.String}" />
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> WorldManufacturerIDSetString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_WorldManufacturerID", 36)]
            set
            {
                // This is the non-public setter with a single string argument, limited to the
                // wrapped object through Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.Client.Result.VINParsedResult, string>(), typeof(global::ZXing.Client.Result.VINParsedResult), Instance, "set_WorldManufacturerID", typeof(void), new global::System.Type[] { typeof(string) });
            }
        }
        #endregion
        #region Nested Types
        /// <summary>
        /// Shims that apply to all instances of <see cref="ZXing.Client.Result.VINParsedResult" />.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.CountryCode" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.CountryCode" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, string> CountryCodeGet
            {
                // Keep 20 and SetShimPublicInstance together, as in the per-instance
                // CountryCodeGet.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_CountryCode", 20)]
                set
                {
                    // The null instance makes this apply to every VINParsedResult. The delegate
                    // already takes the object first, so no Uncurrify is needed, unlike the
                    // per-instance form.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_CountryCode", typeof(string), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.CountryCode" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.CountryCode" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, string> CountryCodeSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_CountryCode", 36)]
                set
                {
                    // This applies to all instances. The delegate receives the object being
                    // written to and then the new string, and the non-public registration matches
                    // the setter's visibility.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "set_CountryCode", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.DisplayResult" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.DisplayResult" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, string> DisplayResultGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DisplayResult", 20)]
                set
                {
                    // DisplayResult has no setter counterpart in AllInstances either. Only reads
                    // can be redirected for every object.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_DisplayResult", typeof(string), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.ModelYear" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.ModelYear" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.Int32}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, int> ModelYearGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_ModelYear", 20)]
                set
                {
                    // Every instance's ModelYear returns whatever this delegate computes from the
                    // object passed first. No range check sits between the delegate and the
                    // caller.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_ModelYear", typeof(int), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.ModelYear" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.ModelYear" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.Int32}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, int> ModelYearSetInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_ModelYear", 36)]
                set
                {
                    // This is the all-instance form of the non-public int setter. The delegate
                    // receives the target object, then the int being assigned.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "set_ModelYear", typeof(void), new global::System.Type[] { typeof(int) });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.PlantCode" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.PlantCode" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.Char}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, char> PlantCodeGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_PlantCode", 20)]
                set
                {
                    // This is the char getter for every object. The Func's second type argument
                    // and typeof(char) must both stay char.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_PlantCode", typeof(char), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.PlantCode" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.PlantCode" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.Char}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, char> PlantCodeSetChar
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_PlantCode", 36)]
                set
                {
                    // This is the non-public char setter for every instance. The delegate gets the
                    // object first and the char second.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "set_PlantCode", typeof(void), new global::System.Type[] { typeof(char) });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.SequentialNumber" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.SequentialNumber" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, string> SequentialNumberGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_SequentialNumber", 20)]
                set
                {
                    // The null instance covers every VINParsedResult, and the string return type
                    // matches SequentialNumber.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_SequentialNumber", typeof(string), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.SequentialNumber" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.SequentialNumber" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, string> SequentialNumberSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_SequentialNumber", 36)]
                set
                {
                    // All writes through the non-public SequentialNumber setter, on any object,
                    // reach this delegate.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "set_SequentialNumber", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.VIN" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VIN" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, string> VINGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_VIN", 20)]
                set
                {
                    // This replaces the VIN getter on every object. The delegate can tell objects
                    // apart only through its first parameter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_VIN", typeof(string), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.VIN" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VIN" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, string> VINSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_VIN", 36)]
                set
                {
                    // This is the non-public VIN setter for all instances, matched by name and a
                    // single string parameter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "set_VIN", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleAttributes" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleAttributes" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, string> VehicleAttributesGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_VehicleAttributes", 20)]
                set
                {
                    // This is the all-instance VehicleAttributes getter. The empty type array
                    // marks it as parameterless.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_VehicleAttributes", typeof(string), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleAttributes" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleAttributes" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, string> VehicleAttributesSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_VehicleAttributes", 36)]
                set
                {
                    // The non-public registration and 36 go together here, as for the per-instance
                    // setter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "set_VehicleAttributes", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleDescriptorSection" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleDescriptorSection" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, string> VehicleDescriptorSectionGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_VehicleDescriptorSection", 20)]
                set
                {
                    // Every object's VehicleDescriptorSection getter goes through this delegate,
                    // which receives the object first.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_VehicleDescriptorSection", typeof(string), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleDescriptorSection" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleDescriptorSection" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, string> VehicleDescriptorSectionSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_VehicleDescriptorSection", 36)]
                set
                {
                    // This is the non-public setter for every instance, with the string value as
                    // its only declared parameter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "set_VehicleDescriptorSection", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleIdentifierSection" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleIdentifierSection" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, string> VehicleIdentifierSectionGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_VehicleIdentifierSection", 20)]
                set
                {
                    // This is the all-instance getter for VehicleIdentifierSection, and the null
                    // instance means no object is exempt.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_VehicleIdentifierSection", typeof(string), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleIdentifierSection" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.VehicleIdentifierSection" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, string> VehicleIdentifierSectionSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_VehicleIdentifierSection", 36)]
                set
                {
                    // This is the non-public string setter covering every VINParsedResult.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "set_VehicleIdentifierSection", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.WorldManufacturerID" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.WorldManufacturerID" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Client.Result.VINParsedResult, string> WorldManufacturerIDGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_WorldManufacturerID", 20)]
                set
                {
                    // This is the all-instance WorldManufacturerID getter, keeping the public
                    // pairing of 20 and SetShimPublicInstance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "get_WorldManufacturerID", typeof(string), new global::System.Type[] {  });
                }
            }
            /// <summary>
            /// Indicates the delegate to use when all instances of <see cref="global::ZXing.Client.Result.VINParsedResult.WorldManufacturerID" /> are called. Indicates the delegate to use when <see cref="global::ZXing.Client.Result.VINParsedResult.WorldManufacturerID" /> calls the shim. The instance will be the first parameter.
            /// </summary>
            /// <example>See examples at <see cref="ZXing.Client.Result.Fakes" /> </example>
            /// <seealso cref="ZXing.Client.Result.Fakes.ShimVINParsedResult" />
            /// <seealso cref="Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action{ZXing.Client.Result.VINParsedResult, System.String}" />
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Client.Result.VINParsedResult, string> WorldManufacturerIDSetString
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("set_WorldManufacturerID", 36)]
                set
                {
                    // This is the non-public setter for every instance. The delegate gets the
                    // target object, then the new value.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.Client.Result.VINParsedResult), null, "set_WorldManufacturerID", typeof(void), new global::System.Type[] { typeof(string) });
                }
            }
        }
        #endregion
    }
}
