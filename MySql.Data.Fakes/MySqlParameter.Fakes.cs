/*
 * Lets unit tests replace the behavior of MySqlParameter members with delegates while a Microsoft
 * Fakes shims context is active. Each write-only property hands its delegate to ShimRuntime
 * together with the target type, an instance (or null for constructor and type-wide shims), the
 * CLR method name, and the return type followed by the parameter types; together these select one
 * overload. Properties on ShimMySqlParameter affect only the wrapped Instance and take delegates
 * without a receiver, which Uncurrify adapts to receiver-first form. The nested AllInstances class
 * takes receiver-first delegates and applies them to every MySqlParameter. The Behavior settings
 * decide what members without a delegate do, and Bind routes interface calls to another object.
 */
namespace MySql.Data.MySqlClient.Fakes {
    /// <summary>
    /// The ShimClass attribute ties this class to MySqlParameter. DebuggerDisplay sets the text a
    /// debugger shows for shim objects, and DebuggerNonUserCode lets the debugger step over these
    /// members.
    /// </summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::MySql.Data.MySqlClient.MySqlParameter))]
    [global::System.Diagnostics.DebuggerDisplay("Correção de MySqlParameter")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    public class ShimMySqlParameter : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.MySqlParameter> {
        
        /// <summary>
        /// Calls the base constructor with no argument, so the MySqlParameter being shimmed comes
        /// from ShimBase rather than from the caller. Instance shims set afterwards apply to that
        /// object, which tests reach through Instance.
        /// </summary>
        public ShimMySqlParameter()  {
        }
        
        /// <summary>
        /// Wraps an existing MySqlParameter so that instance shims set on this object detour only
        /// that parameter. Other MySqlParameter objects keep their real or type-wide behavior.
        /// </summary>
        public ShimMySqlParameter(global::MySql.Data.MySqlClient.MySqlParameter instance)  : 
                base(instance) {
        }
        
        /// <summary>
        /// Makes MySqlParameter members without a delegate follow ShimBehaviors.CurrentProxy. That
        /// proxy defers to whatever ShimBehaviors.Current is at the time of each call, so a later
        /// change to the current behavior also takes effect here.
        /// </summary>
        public static void BehaveAsCurrent() {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Makes MySqlParameter members without a delegate use the NotImplemented behavior. A test
        /// then fails loudly on any member it did not shim, instead of quietly running the real
        /// code.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Write-only and static: the behavior is attached to the MySqlParameter type as a whole,
        /// not to one shim object, so it reaches every instance. The two BehaveAs methods above are
        /// shortcuts for setting it.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            set {
                // AttachToType receives only the MySqlParameter type and the chosen behavior; no
                // instance is involved, which is why this property is static.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlParameter), value);
            }
        }
        
        /// <summary>
        /// Routes the IDataParameter members of the wrapped parameter to target, so calls made
        /// through that interface reach the given object. It returns this so that several Bind
        /// calls can be chained.
        /// </summary>
        public ShimMySqlParameter Bind(global::System.Data.IDataParameter target) {
            // A null target is rejected before anything is registered with the runtime, so the
            // existing shims stay as they were.
            if ((target == null)) {
                throw new global::System.ArgumentNullException("target");
            }
            // The three type arguments name the shimmed type, this shim type and the interface
            // whose members are bound; only that interface's members are redirected.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlParameter, MySql.Data.MySqlClient.Fakes.ShimMySqlParameter, global::System.Data.IDataParameter>(this, target);
            return this;
        }
        
        /// <summary>
        /// Same as the IDataParameter overload, but for IDbDataParameter, which adds the Precision,
        /// Scale and Size members to IDataParameter.
        /// </summary>
        public ShimMySqlParameter Bind(global::System.Data.IDbDataParameter target) {
            if ((target == null)) {
                throw new global::System.ArgumentNullException("target");
            }
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlParameter, MySql.Data.MySqlClient.Fakes.ShimMySqlParameter, global::System.Data.IDbDataParameter>(this, target);
            return this;
        }
        
        /// <summary>
        /// Binds ICloneable, so Clone calls made through that interface on the wrapped parameter go
        /// to target. SystemICloneableClone below detours the same explicit implementation with a
        /// delegate instead.
        /// </summary>
        public ShimMySqlParameter Bind(global::System.ICloneable target) {
            if ((target == null)) {
                throw new global::System.ArgumentNullException("target");
            }
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlParameter, MySql.Data.MySqlClient.Fakes.ShimMySqlParameter, global::System.ICloneable>(this, target);
            return this;
        }
        
        /// <summary>
        /// Detours the Collection getter of the wrapped parameter only. The delegate takes no
        /// receiver because the shim already holds its Instance, and it returns the
        /// MySqlParameterCollection the code under test should see.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameterCollection> CollectionGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Collection", 36)]
            set {
                // Uncurrify turns the receiver-less Func into a Func that takes the MySqlParameter
                // first, the shape ShimRuntime expects. The trailing type list holds only the
                // return type because get_Collection has no parameters.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlParameterCollection>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_Collection", typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection));
            }
        }
        
        /// <summary>
        /// Detours set_Collection for this instance. The delegate receives the collection being
        /// assigned, so a test can record or ignore it, and the real setter does not run.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameterCollection> CollectionSetMySqlParameterCollection {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Collection", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlParameterCollection>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_Collection", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection));
            }
        }
        
        /// <summary>
        /// Static because a constructor shim cannot be tied to an existing object. The delegate
        /// receives the MySqlParameter being built through the parameterless constructor and
        /// replaces that constructor's body.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter> Constructor {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // Instance is passed as null, and the type list is void with no parameter types,
                // which selects the parameterless .ctor among the constructor overloads below.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, ".ctor", typeof(void));
            }
        }
        
        /// <summary>
        /// Replaces the (string, MySqlDbType) constructor for every new MySqlParameter. The
        /// delegate gets the new object first, then the name and type arguments in their declared
        /// order.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, string, global::MySql.Data.MySqlClient.MySqlDbType> ConstructorStringMySqlDbType {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                // The list typeof(void), typeof(string), typeof(MySqlDbType) matches only this
                // two-argument overload; changing the order or the count of these types would name
                // a different signature.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, ".ctor", typeof(void), typeof(string), typeof(global::MySql.Data.MySqlClient.MySqlDbType));
            }
        }
        
        /// <summary>
        /// Adds an int argument to the previous overload. The type list gains typeof(int), so the
        /// three-argument constructor is detoured, not the two-argument one.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, string, global::MySql.Data.MySqlClient.MySqlDbType, int> ConstructorStringMySqlDbTypeInt32 {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, ".ctor", typeof(void), typeof(string), typeof(global::MySql.Data.MySqlClient.MySqlDbType), typeof(int));
            }
        }
        
        /// <summary>
        /// Targets the ten-argument constructor. After the receiver, the delegate's parameters
        /// follow the type list exactly: string, MySqlDbType, int, ParameterDirection, bool, byte,
        /// byte, string, DataRowVersion and object.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, string, global::MySql.Data.MySqlClient.MySqlDbType, int, global::System.Data.ParameterDirection, bool, byte, byte, string, global::System.Data.DataRowVersion, object> ConstructorStringMySqlDbTypeInt32ParameterDirectionBooleanByteByteStringDataRowVersionObject {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, ".ctor", typeof(void), typeof(string), typeof(global::MySql.Data.MySqlClient.MySqlDbType), typeof(int), typeof(global::System.Data.ParameterDirection), typeof(bool), typeof(byte), typeof(byte), typeof(string), typeof(global::System.Data.DataRowVersion), typeof(object));
            }
        }
        
        /// <summary>
        /// Detours the (string, MySqlDbType, int, string) constructor. It differs from
        /// ConstructorStringMySqlDbTypeInt32 only by the trailing string, which the type list
        /// carries.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, string, global::MySql.Data.MySqlClient.MySqlDbType, int, string> ConstructorStringMySqlDbTypeInt32String {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, ".ctor", typeof(void), typeof(string), typeof(global::MySql.Data.MySqlClient.MySqlDbType), typeof(int), typeof(string));
            }
        }
        
        /// <summary>
        /// Unlike the other constructor shims, this one registers through SetShimNonPublicInstance,
        /// so it reaches a constructor that is not public. Its six arguments leave out the int and
        /// the two bytes of the ten-argument overload.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, string, global::MySql.Data.MySqlClient.MySqlDbType, global::System.Data.ParameterDirection, string, global::System.Data.DataRowVersion, object> ConstructorStringMySqlDbTypeParameterDirectionStringDataRowVersionObject {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 36)]
            set {
                // Even on the non-public path, null is passed as the instance, as for the public
                // constructors, because no object exists before construction.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, ".ctor", typeof(void), typeof(string), typeof(global::MySql.Data.MySqlClient.MySqlDbType), typeof(global::System.Data.ParameterDirection), typeof(string), typeof(global::System.Data.DataRowVersion), typeof(object));
            }
        }
        
        /// <summary>
        /// Detours the (string, object) constructor. The delegate receives the new parameter, the
        /// name and the value; the real body is skipped, so fields it would have set keep their
        /// defaults unless the delegate sets them.
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, string, object> ConstructorStringObject {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, ".ctor", typeof(void), typeof(string), typeof(object));
            }
        }
        
        /// <summary>
        /// Replaces get_DbType for this instance. Shimming this getter does not shim
        /// DbTypeSetDbType, so the getter can return a value that no setter call ever stored.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.DbType> DbTypeGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbType", 20)]
            set {
                // Uncurrify adapts Func<DbType> to a Func taking the MySqlParameter first; the
                // runtime supplies the receiver, and the test's delegate ignores it.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DbType>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_DbType", typeof(global::System.Data.DbType));
            }
        }
        
        /// <summary>
        /// Detours set_DbType on this instance; the type list void, DbType selects the setter.
        /// SetDbTypeDbType, further down, detours a separate method named SetDbType.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.DbType> DbTypeSetDbType {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DbType", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DbType>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_DbType", typeof(void), typeof(global::System.Data.DbType));
            }
        }
        
        /// <summary>
        /// Makes the wrapped parameter report a chosen ParameterDirection, for example Output,
        /// without changing what the real object stores.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.ParameterDirection> DirectionGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Direction", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.ParameterDirection>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_Direction", typeof(global::System.Data.ParameterDirection));
            }
        }
        
        /// <summary>
        /// Detours set_Direction. The delegate receives the direction passed by the caller, and the
        /// stored direction stays as it was unless the delegate changes it.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.ParameterDirection> DirectionSetParameterDirection {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Direction", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.ParameterDirection>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_Direction", typeof(void), typeof(global::System.Data.ParameterDirection));
            }
        }
        
        /// <summary>
        /// Detours the non-public EstimatedSize method, which takes no arguments and returns a
        /// long. The delegate's result replaces whatever the real method would compute for this
        /// parameter.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<long> EstimatedSize {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("EstimatedSize", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, long>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "EstimatedSize", typeof(long));
            }
        }
        
        /// <summary>
        /// Detours the non-public GetPSType method, returning an int chosen by the test in place of
        /// the real result; only the wrapped instance is affected.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> GetPSType {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("GetPSType", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, int>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "GetPSType", typeof(int));
            }
        }
        
        /// <summary>
        /// Shims get_IsNullable for this instance. If IsNullableSetBoolean is left alone, a test
        /// can still assign the property while reads return the delegate's value.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> IsNullableGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_IsNullable", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, bool>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_IsNullable", typeof(bool));
            }
        }
        
        /// <summary>
        /// Detours set_IsNullable; the delegate's bool argument is the value being assigned.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> IsNullableSetBoolean {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_IsNullable", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, bool>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_IsNullable", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Shims the MySqlDbType getter. MySqlDbTypeGet and DbTypeGet are independent detours, so
        /// shimming one leaves the other returning the real value.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlDbType> MySqlDbTypeGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_MySqlDbType", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlDbType>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_MySqlDbType", typeof(global::MySql.Data.MySqlClient.MySqlDbType));
            }
        }
        
        /// <summary>
        /// Detours set_MySqlDbType, the public property setter. The non-public SetMySqlDbType
        /// method is shimmed separately by SetMySqlDbTypeMySqlDbType.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDbType> MySqlDbTypeSetMySqlDbType {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_MySqlDbType", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlDbType>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_MySqlDbType", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlDbType));
            }
        }
        
        /// <summary>
        /// Detours get_ParameterName so that the wrapped parameter reports the string the delegate
        /// returns.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ParameterNameGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_ParameterName", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, string>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_ParameterName", typeof(string));
            }
        }
        
        /// <summary>
        /// Detours set_ParameterName; the delegate receives the name exactly as the caller passed
        /// it.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> ParameterNameSetString {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_ParameterName", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, string>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_ParameterName", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Detours get_Precision. The delegate returns a byte, so the type limits its values to 0
        /// through 255.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte> PrecisionGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Precision", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, byte>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_Precision", typeof(byte));
            }
        }
        
        /// <summary>
        /// Detours set_Precision with a byte argument. The type list void, byte distinguishes it
        /// from get_Precision, whose list has only the return type.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<byte> PrecisionSetByte {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Precision", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, byte>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_Precision", typeof(void), typeof(byte));
            }
        }
        
        /// <summary>
        /// Detours the public ResetDbType method, which takes no arguments and returns nothing, so
        /// the delegate is a plain Action. Uncurrify with one type argument adapts it to an Action
        /// taking the MySqlParameter.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action ResetDbType {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ResetDbType", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "ResetDbType", typeof(void));
            }
        }
        
        /// <summary>
        /// Detours get_Scale. Like Precision it is a byte, and the two are registered under
        /// different method names, so they never share a delegate.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<byte> ScaleGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Scale", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, byte>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_Scale", typeof(byte));
            }
        }
        
        /// <summary>
        /// Detours set_Scale for this instance, passing the assigned byte to the delegate.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<byte> ScaleSetByte {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Scale", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, byte>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_Scale", typeof(void), typeof(byte));
            }
        }
        
        /// <summary>
        /// Detours the non-public SetDbType method, not the DbType property setter. The two are
        /// matched by name, so SetDbTypeDbType and DbTypeSetDbType can hold different delegates.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.DbType> SetDbTypeDbType {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("SetDbType", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DbType>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "SetDbType", typeof(void), typeof(global::System.Data.DbType));
            }
        }
        
        /// <summary>
        /// Detours the non-public SetMySqlDbType method, which takes a MySqlDbType; the real method
        /// does not run while this shim is set.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlDbType> SetMySqlDbTypeMySqlDbType {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("SetMySqlDbType", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlDbType>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "SetMySqlDbType", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlDbType));
            }
        }
        
        /// <summary>
        /// Detours the non-public SetTypeFromValue method, which has no parameters and no result.
        /// The delegate is therefore a plain Action, and any work the real method does is skipped.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action SetTypeFromValue {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("SetTypeFromValue", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "SetTypeFromValue", typeof(void));
            }
        }
        
        /// <summary>
        /// Detours get_Size for the wrapped parameter; the delegate supplies the int that callers
        /// read.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> SizeGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Size", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, int>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_Size", typeof(int));
            }
        }
        
        /// <summary>
        /// Detours set_Size. The int the caller assigns reaches the delegate as is, whether zero,
        /// negative or large.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> SizeSetInt32 {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Size", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, int>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_Size", typeof(void), typeof(int));
            }
        }
        
        /// <summary>
        /// Detours get_SourceColumn for this instance; the delegate supplies the column name that
        /// callers read.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> SourceColumnGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_SourceColumn", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, string>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_SourceColumn", typeof(string));
            }
        }
        
        /// <summary>
        /// Detours get_SourceColumnNullMapping. Together with SourceColumnNullMappingSetBoolean it
        /// forms a getter and setter pair shaped like the IsNullable pair.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> SourceColumnNullMappingGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_SourceColumnNullMapping", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, bool>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_SourceColumnNullMapping", typeof(bool));
            }
        }
        
        /// <summary>
        /// Detours set_SourceColumnNullMapping, passing the assigned bool to the delegate.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> SourceColumnNullMappingSetBoolean {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_SourceColumnNullMapping", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, bool>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_SourceColumnNullMapping", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Detours set_SourceColumn; the delegate's string argument is the column name being
        /// assigned.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> SourceColumnSetString {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_SourceColumn", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, string>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_SourceColumn", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Detours get_SourceVersion, letting a test choose a DataRowVersion such as Original for
        /// this parameter.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.DataRowVersion> SourceVersionGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_SourceVersion", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DataRowVersion>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_SourceVersion", typeof(global::System.Data.DataRowVersion));
            }
        }
        
        /// <summary>
        /// Detours set_SourceVersion, handing the assigned DataRowVersion to the delegate.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.Data.DataRowVersion> SourceVersionSetDataRowVersion {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_SourceVersion", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DataRowVersion>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_SourceVersion", typeof(void), typeof(global::System.Data.DataRowVersion));
            }
        }
        
        /// <summary>
        /// Detours the explicit ICloneable.Clone implementation. Its CLR name includes the
        /// interface, System.ICloneable.Clone, so that full string identifies it, and registration
        /// goes through the non-public path.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object> SystemICloneableClone {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("System.ICloneable.Clone", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, object>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "System.ICloneable.Clone", typeof(object));
            }
        }
        
        /// <summary>
        /// Detours ToString on the wrapped MySqlParameter, so the delegate's string is returned
        /// when ToString is called on that object.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToString", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, string>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "ToString", typeof(string));
            }
        }
        
        /// <summary>
        /// Detours the non-public get_TypeHasBeenSet getter. A test can make the parameter report
        /// whether its type has been set, regardless of earlier calls.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> TypeHasBeenSetGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_TypeHasBeenSet", 36)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, bool>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_TypeHasBeenSet", typeof(bool));
            }
        }
        
        /// <summary>
        /// Detours get_Value so that the wrapped parameter reports the delegate's object. It pairs
        /// with ValueSetObject; shimming only one of them lets reads and writes disagree.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object> ValueGet {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Value", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, object>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "get_Value", typeof(object));
            }
        }
        
        /// <summary>
        /// Detours set_Value. The delegate receives the assigned object, which may be null or
        /// DBNull.Value, and the real setter does not run.
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<object> ValueSetObject {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Value", 20)]
            set {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameter, object>(value), typeof(global::MySql.Data.MySqlClient.MySqlParameter), Instance, "set_Value", typeof(void), typeof(object));
            }
        }
        
        /// <summary>
        /// Holds the type-wide shims. Each setter passes null as the instance, so its delegate
        /// applies to every MySqlParameter, and each delegate takes the MySqlParameter as its first
        /// argument because no single instance is known in advance.
        /// </summary>
        public static class AllInstances {
            
            /// <summary>
            /// Type-wide version of CollectionGet. The delegate gets the parameter whose Collection
            /// is being read, so it can return a different collection for each object.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlParameterCollection> CollectionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Collection", 36)]
                set {
                    // The delegate goes to ShimRuntime as it is, with no Uncurrify, because it
                    // already takes the receiver first.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_Collection", typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_Collection; the receiver comes first, then the collection
            /// being assigned.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlParameterCollection> CollectionSetMySqlParameterCollection {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Collection", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_Collection", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_DbType. The delegate can inspect its receiver, for example
            /// its ParameterName, to return a different DbType for each parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DbType> DbTypeGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbType", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_DbType", typeof(global::System.Data.DbType));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_DbType, taking the receiver and the assigned DbType.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DbType> DbTypeSetDbType {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DbType", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_DbType", typeof(void), typeof(global::System.Data.DbType));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_Direction. For example, a delegate returning
            /// ParameterDirection.Input makes every parameter report Input.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.ParameterDirection> DirectionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Direction", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_Direction", typeof(global::System.Data.ParameterDirection));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_Direction; the delegate gets the receiver and the assigned
            /// ParameterDirection.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.ParameterDirection> DirectionSetParameterDirection {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Direction", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_Direction", typeof(void), typeof(global::System.Data.ParameterDirection));
                }
            }
            
            /// <summary>
            /// Type-wide detour of the non-public EstimatedSize method; the delegate maps each
            /// parameter to a long.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, long> EstimatedSize {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("EstimatedSize", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "EstimatedSize", typeof(long));
                }
            }
            
            /// <summary>
            /// Type-wide detour of the non-public GetPSType method; the delegate maps each
            /// parameter to an int.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, int> GetPSType {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("GetPSType", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "GetPSType", typeof(int));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_IsNullable; the delegate returns the bool for the given
            /// parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, bool> IsNullableGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_IsNullable", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_IsNullable", typeof(bool));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_IsNullable, with the receiver and the assigned bool.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, bool> IsNullableSetBoolean {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_IsNullable", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_IsNullable", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_MySqlDbType; the delegate returns the MySqlDbType for the
            /// given parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlDbType> MySqlDbTypeGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_MySqlDbType", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_MySqlDbType", typeof(global::MySql.Data.MySqlClient.MySqlDbType));
                }
            }
            
            /// <summary>
            /// Type-wide detour of the public set_MySqlDbType setter, separate from the shim for
            /// the non-public SetMySqlDbType method below.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlDbType> MySqlDbTypeSetMySqlDbType {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_MySqlDbType", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_MySqlDbType", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlDbType));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_ParameterName. A delegate that returns a constant gives
            /// every parameter the same name.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, string> ParameterNameGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_ParameterName", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_ParameterName", typeof(string));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_ParameterName, with the receiver and the assigned name.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, string> ParameterNameSetString {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_ParameterName", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_ParameterName", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_Precision; the delegate returns a byte for the given
            /// parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, byte> PrecisionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Precision", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_Precision", typeof(byte));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_Precision, with the receiver and the assigned byte.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, byte> PrecisionSetByte {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Precision", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_Precision", typeof(void), typeof(byte));
                }
            }
            
            /// <summary>
            /// Type-wide detour of ResetDbType. The delegate is an Action taking only the receiver,
            /// because the method has no arguments.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter> ResetDbType {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ResetDbType", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "ResetDbType", typeof(void));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_Scale; the delegate returns a byte for the given parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, byte> ScaleGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Scale", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_Scale", typeof(byte));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_Scale, with the receiver and the assigned byte.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, byte> ScaleSetByte {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Scale", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_Scale", typeof(void), typeof(byte));
                }
            }
            
            /// <summary>
            /// Type-wide detour of the non-public SetDbType method, distinct from the DbType
            /// property setter shim above.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DbType> SetDbTypeDbType {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("SetDbType", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "SetDbType", typeof(void), typeof(global::System.Data.DbType));
                }
            }
            
            /// <summary>
            /// Type-wide detour of the non-public SetMySqlDbType method; the delegate gets the
            /// receiver and the MySqlDbType argument.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlDbType> SetMySqlDbTypeMySqlDbType {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("SetMySqlDbType", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "SetMySqlDbType", typeof(void), typeof(global::MySql.Data.MySqlClient.MySqlDbType));
                }
            }
            
            /// <summary>
            /// Type-wide detour of the non-public SetTypeFromValue method. The delegate takes only
            /// the receiver, and the real method's work is skipped for every parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter> SetTypeFromValue {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("SetTypeFromValue", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "SetTypeFromValue", typeof(void));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_Size; the delegate returns an int for the given parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, int> SizeGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Size", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_Size", typeof(int));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_Size, with the receiver and the assigned int.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, int> SizeSetInt32 {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Size", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_Size", typeof(void), typeof(int));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_SourceColumn; the delegate returns the column name for the
            /// given parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, string> SourceColumnGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_SourceColumn", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_SourceColumn", typeof(string));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_SourceColumnNullMapping; the delegate returns a bool for the
            /// given parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, bool> SourceColumnNullMappingGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_SourceColumnNullMapping", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_SourceColumnNullMapping", typeof(bool));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_SourceColumnNullMapping, with the receiver and the assigned
            /// bool.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, bool> SourceColumnNullMappingSetBoolean {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_SourceColumnNullMapping", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_SourceColumnNullMapping", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_SourceColumn, with the receiver and the assigned column
            /// name.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, string> SourceColumnSetString {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_SourceColumn", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_SourceColumn", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_SourceVersion; the delegate returns a DataRowVersion for the
            /// given parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DataRowVersion> SourceVersionGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_SourceVersion", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_SourceVersion", typeof(global::System.Data.DataRowVersion));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_SourceVersion, with the receiver and the assigned
            /// DataRowVersion.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, global::System.Data.DataRowVersion> SourceVersionSetDataRowVersion {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_SourceVersion", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_SourceVersion", typeof(void), typeof(global::System.Data.DataRowVersion));
                }
            }
            
            /// <summary>
            /// Type-wide detour of the explicit ICloneable.Clone implementation, registered by its
            /// full interface-qualified name through the non-public path.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, object> SystemICloneableClone {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("System.ICloneable.Clone", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "System.ICloneable.Clone", typeof(object));
                }
            }
            
            /// <summary>
            /// Type-wide ToString detour. The member is named ToString01, but the method is chosen
            /// by the ToString string passed to ShimRuntime, so this property's name does not
            /// matter to the runtime.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, string> ToString01 {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToString", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "ToString", typeof(string));
                }
            }
            
            /// <summary>
            /// Type-wide detour of the non-public get_TypeHasBeenSet getter; the delegate returns a
            /// bool for the given parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, bool> TypeHasBeenSetGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_TypeHasBeenSet", 36)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_TypeHasBeenSet", typeof(bool));
                }
            }
            
            /// <summary>
            /// Type-wide detour of get_Value. Because the delegate receives the parameter, it can
            /// return a different value for each one.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlParameter, object> ValueGet {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Value", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "get_Value", typeof(object));
                }
            }
            
            /// <summary>
            /// Type-wide detour of set_Value. The delegate gets the receiver and the assigned
            /// object, and the real setter does not run for any parameter.
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlParameter, object> ValueSetObject {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Value", 20)]
                set {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameter), null, "set_Value", typeof(void), typeof(object));
                }
            }
        }
    }
}
