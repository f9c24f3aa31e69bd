using System;
using System.Collections;
using System.Data;
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using MySql.Data.Types;
namespace MySql.Data.MySqlClient.Fakes
{
    /// <summary>Correção de MySqlDataReader</summary>
    [ShimClass(typeof(MySqlDataReader))]
    [DebuggerDisplay("Correção de MySqlDataReader")]
    [DebuggerNonUserCode]
    public class ShimMySqlDataReader : ShimBase<MySqlDataReader>
    {
        #region Constructors

        /// <summary>Initializes a new instance of the <see cref="ShimMySqlDataReader" /> class.</summary>
        public ShimMySqlDataReader()
        {
        }

        /// <summary>Initializes a new instance of the <see cref="ShimMySqlDataReader" /> class.  Instances created through this constructor should be explicitly disposed of using <see cref="ShimMySqlDataReader.Dispose" /> (or the <c>Dispose</c> method on the base <see cref="ShimBase{T}" /> class). Converting the Shim to a <see cref="MySqlDataReader" /> also results in an instance that should be explicitly disposed of.</summary>
        /// <param name="instance">The instance of <see cref="MySqlDataReader" /> that will be accessed through the current Shim APIs.</param>
        public ShimMySqlDataReader(MySqlDataReader instance)
            : base(instance)
        {
        }

        #endregion Constructors
        #region Methods

        /// <summary>Sets the stub behavior to <see cref="ShimBehaviors.CurrentProxy" /> for the type <see cref="MySqlDataReader" />.</summary>
        public static void BehaveAsCurrent()
        {
            // BehaveAsCurrent and BehaveAsNotImplemented both go through the static Behavior
            // setter. They change the fallback for every MySqlDataReader in the test, not only the
            // reader this shim wraps.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>Sets the stub behavior to <see cref="ShimBehaviors.NotImplemented" /> for the type <see cref="MySqlDataReader" />.</summary>
        public static void BehaveAsNotImplemented()
        {
            // With this behaviour, a member that has no delegate throws instead of running its
            // real body. A test then fails at the first member it forgot to shim, rather than
            // reaching code that expects a live server.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the shim behavior for the type <see cref="MySqlDataReader" />.</summary>
        public static IShimBehavior Behavior
        {
            set
            {
                // The behaviour is attached to the type, so it covers all instances at once. The
                // property has no getter, so a test cannot read the previous behaviour back and
                // restore it later.
                ShimBehaviors.AttachToType(typeof(MySqlDataReader), value);
            }
        }

        /// <summary>Binds the <see cref="ShimMySqlDataReader" /> to a target instance of type <see cref="IDataReader" />.</summary>
        /// <returns>The current <see cref="ShimMySqlDataReader" />.</returns>
        /// <exception cref="ArgumentNullException">The argument is <c>null</c>.</exception>
        /// <exception cref="ArgumentException">The argument is not instance of type <see cref="IDataReader" />.</exception>
        public ShimMySqlDataReader Bind(IDataReader target)
        {
            // The null check runs before anything is handed to ShimRuntime. A null target
            // therefore fails with the parameter name "target" and leaves the shim as it was.
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }

            // This routes the IDataReader members of the shimmed reader to target. A target
            // derived from DbDataReader implements both IDataReader and IEnumerable, so it must be
            // cast to pick one of these overloads. The same goes for a bare null literal, which is
            // why the null check above is reached only through a typed variable.
            ShimRuntime.Bind<MySqlDataReader, ShimMySqlDataReader, IDataReader>(this, target);
            // Returning this lets Bind calls for several interfaces be chained on one shim.
            return this;
        }

        /// <summary>Binds the <see cref="ShimMySqlDataReader" /> to a target instance of type <see cref="IDataRecord" />.</summary>
        /// <returns>The current <see cref="ShimMySqlDataReader" />.</returns>
        /// <exception cref="ArgumentNullException">The argument is <c>null</c>.</exception>
        /// <exception cref="ArgumentException">The argument is not instance of type <see cref="IDataRecord" />.</exception>
        public ShimMySqlDataReader Bind(IDataRecord target)
        {
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }

            // IDataRecord covers the per-column getters and not Read or NextResult. Binding only
            // this interface leaves row movement to the other shims or to the reader's own
            // behaviour.
            ShimRuntime.Bind<MySqlDataReader, ShimMySqlDataReader, IDataRecord>(this, target);
            return this;
        }

        /// <summary>Binds the <see cref="ShimMySqlDataReader" /> to a target instance of type <see cref="IDisposable" />.</summary>
        /// <returns>The current <see cref="ShimMySqlDataReader" />.</returns>
        /// <exception cref="ArgumentNullException">The argument is <c>null</c>.</exception>
        /// <exception cref="ArgumentException">The argument is not instance of type <see cref="IDisposable" />.</exception>
        public ShimMySqlDataReader Bind(IDisposable target)
        {
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }

            // The null check comes first here too, so a failed call binds nothing.
            ShimRuntime.Bind<MySqlDataReader, ShimMySqlDataReader, IDisposable>(this, target);
            return this;
        }

        /// <summary>Binds the <see cref="ShimMySqlDataReader" /> to a target instance of type <see cref="IEnumerable" />.</summary>
        /// <returns>The current <see cref="ShimMySqlDataReader" />.</returns>
        /// <exception cref="ArgumentNullException">The argument is <c>null</c>.</exception>
        /// <exception cref="ArgumentException">The argument is not instance of type <see cref="IEnumerable" />.</exception>
        public ShimMySqlDataReader Bind(IEnumerable target)
        {
            if (target == null)
            {
                throw new ArgumentNullException("target");
            }

            // IEnumerable is the interface that makes the Bind call ambiguous for
            // DbDataReader-based targets. Cast the argument to IEnumerable to reach this overload
            // on purpose.
            ShimRuntime.Bind<MySqlDataReader, ShimMySqlDataReader, IEnumerable>(this, target);
            return this;
        }
        #endregion Methods
        #region Shims

        #region Fields

        /// <summary>Stubs the instances of type <see cref="MySqlDataReader" />.</summary>
        public static class AllInstances
        {
            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Behavior" /> instance property getter.</summary>
            public static FakesDelegates.Func<MySqlDataReader, CommandBehavior> BehaviorGet
            {
                // get_Behavior is not public on MySqlDataReader, so it is registered with
                // SetShimNonPublicInstance. In this file, 36 in ShimMethod always goes with the
                // non-public registration and 20 with the public one. The two must agree if a
                // member is added or its access changes.
                [ShimMethod("get_Behavior", 36)]
                set
                {
                    // The null instance argument applies the delegate to every MySqlDataReader,
                    // including readers created deep inside the code under test. The delegate gets
                    // the reader it was called on as its first argument. Property getters pass no
                    // parameter-type array because they take no arguments.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlDataReader), null, "get_Behavior", typeof(CommandBehavior));
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.ClearCurrentResultset()" /> instance method.</summary>
            public static FakesDelegates.Action<MySqlDataReader> ClearCurrentResultset
            {
                [ShimMethod("ClearCurrentResultset", 36)]
                set
                {
                    // The replacement runs instead of the real body. Anything the real method
                    // would have done is skipped unless the delegate does it itself. The empty
                    // Type[] selects the overload that takes no parameters.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlDataReader), null, "ClearCurrentResultset", typeof(void), new Type[] { });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Close()" /> instance method.</summary>
            public static FakesDelegates.Action<MySqlDataReader> Close
            {
                [ShimMethod("Close", 20)]
                set
                {
                    // A Close delegate set for all instances also replaces Close on readers the
                    // test never sees directly. Whatever the real Close releases stays held for
                    // each of them unless the delegate does it.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "Close", typeof(void), new Type[] { });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Depth" /> instance property getter.</summary>
            public static FakesDelegates.Func<MySqlDataReader, int> DepthGet
            {
                [ShimMethod("get_Depth", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "get_Depth", typeof(int));
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.FieldCount" /> instance property getter.</summary>
            public static FakesDelegates.Func<MySqlDataReader, int> FieldCountGet
            {
                [ShimMethod("get_FieldCount", 20)]
                set
                {
                    // FieldCount bounds the ordinals callers pass to GetName, GetValue,
                    // GetFieldType and the typed getters. With FieldCount 3, a loop over the
                    // columns asks for ordinals 0, 1 and 2, so those shims must answer for all
                    // three.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "get_FieldCount", typeof(int));
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetBoolean(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Boolean> GetBooleanInt32
            {
                [ShimMethod("GetBoolean", 20)]
                set
                {
                    // ShimMethod carries only the member name, and both GetBoolean overloads share
                    // it. The Type[] with typeof(int) is what picks the overload that takes an
                    // ordinal.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetBoolean", typeof(bool), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetBoolean(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Boolean> GetBooleanString
            {
                [ShimMethod("GetBoolean", 20)]
                set
                {
                    // Same name as the registration above, with typeof(string) selecting the
                    // overload that takes a column name. Each overload is registered on its own,
                    // and setting one never sets the other.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetBoolean", typeof(bool), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetByte(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Byte> GetByteInt32
            {
                [ShimMethod("GetByte", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetByte", typeof(byte), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetByte(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Byte> GetByteString
            {
                [ShimMethod("GetByte", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetByte", typeof(byte), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetBytes(System.Int32,System.Int64,System.Byte[],System.Int32,System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Int64, Byte[], Int32, Int32, Int64> GetBytesInt32Int64ByteArrayInt32Int32
            {
                [ShimMethod("GetBytes", 20)]
                set
                {
                    // The GetBytes arguments are, in order: column ordinal, offset inside the
                    // field, destination buffer, offset inside the buffer, and count. The delegate
                    // must write into the buffer itself and return how many bytes it wrote. For
                    // example, with ordinal 2, field offset 0, a 16-byte buffer, buffer offset 0
                    // and count 16, a delegate that copies 10 bytes returns 10. The return type
                    // here is long, not int, and must match the real member.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetBytes", typeof(long), new Type[] { typeof(int), typeof(long), typeof(byte[]), typeof(int), typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetChar(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Char> GetCharInt32
            {
                [ShimMethod("GetChar", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetChar", typeof(char), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetChar(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Char> GetCharString
            {
                [ShimMethod("GetChar", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetChar", typeof(char), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetChars(System.Int32,System.Int64,System.Char[],System.Int32,System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Int64, Char[], Int32, Int32, Int64> GetCharsInt32Int64CharArrayInt32Int32
            {
                [ShimMethod("GetChars", 20)]
                set
                {
                    // This takes the same argument order and long return as GetBytes, counted in
                    // characters. A caller that reads in chunks keeps calling until the return
                    // value is smaller than the count it asked for. A delegate that always returns
                    // the full count therefore keeps such a loop going.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetChars", typeof(long), new Type[] { typeof(int), typeof(long), typeof(char[]), typeof(int), typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDataTypeName(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, String> GetDataTypeNameInt32
            {
                [ShimMethod("GetDataTypeName", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetDataTypeName", typeof(string), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDateTime(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, DateTime> GetDateTimeInt32
            {
                [ShimMethod("GetDateTime", 20)]
                set
                {
                    // This is registered with System.DateTime as the return type, separate from
                    // GetMySqlDateTime. Shimming one of the two never shims the other.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetDateTime", typeof(System.DateTime), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDateTime(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, DateTime> GetDateTimeString
            {
                [ShimMethod("GetDateTime", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetDateTime", typeof(System.DateTime), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDecimal(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Decimal> GetDecimalInt32
            {
                [ShimMethod("GetDecimal", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetDecimal", typeof(decimal), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDecimal(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Decimal> GetDecimalString
            {
                [ShimMethod("GetDecimal", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetDecimal", typeof(decimal), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDouble(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Double> GetDoubleInt32
            {
                [ShimMethod("GetDouble", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetDouble", typeof(double), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDouble(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Double> GetDoubleString
            {
                [ShimMethod("GetDouble", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetDouble", typeof(double), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetEnumerator()" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, IEnumerator> GetEnumerator
            {
                [ShimMethod("GetEnumerator", 20)]
                set
                {
                    // foreach over a MySqlDataReader binds to this public GetEnumerator. With this
                    // shim set, enumerating any reader yields whatever the delegate's enumerator
                    // yields.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetEnumerator", typeof(System.Collections.IEnumerator), new Type[] { });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetFieldType(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Type> GetFieldTypeInt32
            {
                [ShimMethod("GetFieldType", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetFieldType", typeof(System.Type), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetFloat(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Single> GetFloatInt32
            {
                [ShimMethod("GetFloat", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetFloat", typeof(float), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetFloat(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Single> GetFloatString
            {
                [ShimMethod("GetFloat", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetFloat", typeof(float), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetGuid(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Guid> GetGuidInt32
            {
                [ShimMethod("GetGuid", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetGuid", typeof(System.Guid), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetGuid(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Guid> GetGuidString
            {
                [ShimMethod("GetGuid", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetGuid", typeof(System.Guid), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt16(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Int16> GetInt16Int32
            {
                [ShimMethod("GetInt16", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetInt16", typeof(short), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt16(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Int16> GetInt16String
            {
                [ShimMethod("GetInt16", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetInt16", typeof(short), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt32(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Int32> GetInt32Int32
            {
                [ShimMethod("GetInt32", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetInt32", typeof(int), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt32(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Int32> GetInt32String
            {
                [ShimMethod("GetInt32", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetInt32", typeof(int), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt64(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Int64> GetInt64Int32
            {
                [ShimMethod("GetInt64", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetInt64", typeof(long), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt64(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Int64> GetInt64String
            {
                [ShimMethod("GetInt64", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetInt64", typeof(long), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetMySqlDateTime(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, MySqlDateTime> GetMySqlDateTimeInt32
            {
                [ShimMethod("GetMySqlDateTime", 20)]
                set
                {
                    // MySqlDateTime comes from MySql.Data.Types, which is why that namespace is
                    // imported. The registered return type is that connector type and not
                    // System.DateTime, so a delegate returning DateTime does not fit.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetMySqlDateTime", typeof(MySql.Data.Types.MySqlDateTime), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetMySqlDateTime(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, MySqlDateTime> GetMySqlDateTimeString
            {
                [ShimMethod("GetMySqlDateTime", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetMySqlDateTime", typeof(MySql.Data.Types.MySqlDateTime), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetName(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, String> GetNameInt32
            {
                [ShimMethod("GetName", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetName", typeof(string), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetOrdinal(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Int32> GetOrdinalString
            {
                [ShimMethod("GetOrdinal", 20)]
                set
                {
                    // The index returned must be one the Int32 getters in use will accept. For
                    // example, a shim that maps "id" to 0 pairs with a GetInt32Int32 shim that
                    // answers for ordinal 0.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetOrdinal", typeof(int), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetResultSet()" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int64> GetResultSet
            {
                [ShimMethod("GetResultSet", 36)]
                set
                {
                    // GetResultSet is non-public and returns long. The name, return type and empty
                    // parameter list here must all match the real member.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlDataReader), null, "GetResultSet", typeof(long), new Type[] { });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetSchemaTable()" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, DataTable> GetSchemaTable
            {
                [ShimMethod("GetSchemaTable", 20)]
                set
                {
                    // Code that builds column metadata from the schema table sees only the
                    // DataTable this delegate returns. Its rows must line up with FieldCount and
                    // GetName if those are shimmed too.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetSchemaTable", typeof(System.Data.DataTable), new Type[] { });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetString(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, String> GetStringInt32
            {
                [ShimMethod("GetString", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetString", typeof(string), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetString(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, String> GetStringString
            {
                [ShimMethod("GetString", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetString", typeof(string), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetTimeSpan(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, TimeSpan> GetTimeSpanInt32
            {
                [ShimMethod("GetTimeSpan", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetTimeSpan", typeof(System.TimeSpan), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetTimeSpan(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, TimeSpan> GetTimeSpanString
            {
                [ShimMethod("GetTimeSpan", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetTimeSpan", typeof(System.TimeSpan), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt16(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, UInt16> GetUInt16Int32
            {
                [ShimMethod("GetUInt16", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetUInt16", typeof(ushort), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt16(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, UInt16> GetUInt16String
            {
                [ShimMethod("GetUInt16", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetUInt16", typeof(ushort), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt32(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, UInt32> GetUInt32Int32
            {
                [ShimMethod("GetUInt32", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetUInt32", typeof(uint), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt32(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, UInt32> GetUInt32String
            {
                [ShimMethod("GetUInt32", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetUInt32", typeof(uint), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt64(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, UInt64> GetUInt64Int32
            {
                [ShimMethod("GetUInt64", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetUInt64", typeof(ulong), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt64(System.String)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, UInt64> GetUInt64String
            {
                [ShimMethod("GetUInt64", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetUInt64", typeof(ulong), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetValue(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Object> GetValueInt32
            {
                [ShimMethod("GetValue", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetValue", typeof(object), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetValues(System.Object[])" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Object[], Int32> GetValuesObjectArray
            {
                [ShimMethod("GetValues", 20)]
                set
                {
                    // GetValues fills the caller's array and returns how many entries it set. With
                    // FieldCount 3 and an array of length 5, that is 3, and the last two entries
                    // are left untouched.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "GetValues", typeof(int), new Type[] { typeof(object[]) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.HasRows" /> instance property getter.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Boolean> HasRowsGet
            {
                [ShimMethod("get_HasRows", 20)]
                set
                {
                    // HasRows is answered separately from Read. Code that checks HasRows before
                    // looping sees only this delegate's answer, so it should agree with the rows
                    // the Read shim yields.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "get_HasRows", typeof(bool));
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.InsertedId" /> instance property getter.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int64> InsertedIdGet
            {
                [ShimMethod("get_InsertedId", 36)]
                set
                {
                    // InsertedId is a non-public getter returning long. Code under test that reads
                    // it through the connector sees this value for every reader.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlDataReader), null, "get_InsertedId", typeof(long));
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.IsClosed" /> instance property getter.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Boolean> IsClosedGet
            {
                [ShimMethod("get_IsClosed", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "get_IsClosed", typeof(bool));
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.IsDBNull(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Boolean> IsDBNullInt32
            {
                [ShimMethod("IsDBNull", 20)]
                set
                {
                    // Code that checks IsDBNull before a typed getter skips the typed shim for any
                    // ordinal where this returns true.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "IsDBNull", typeof(bool), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Item(System.Int32)" /> instance property getter.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, Object> ItemGetInt32
            {
                [ShimMethod("get_Item", 20)]
                set
                {
                    // get_Item is the indexer. reader[0] reaches this registration and
                    // reader["name"] reaches the next one; the parameter type is the only thing
                    // that tells them apart.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "get_Item", typeof(object), new Type[] { typeof(int) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Item(System.String)" /> instance property getter.</summary>
            public static FakesDelegates.Func<MySqlDataReader, String, Object> ItemGetString
            {
                [ShimMethod("get_Item", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "get_Item", typeof(object), new Type[] { typeof(string) });
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.NextResult()" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Boolean> NextResult
            {
                [ShimMethod("NextResult", 20)]
                set
                {
                    // Returning false ends a loop over result sets. A delegate that always returns
                    // true keeps such a loop running, just as Read does with rows.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "NextResult", typeof(bool));
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Read()" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Boolean> Read
            {
                [ShimMethod("Read", 20)]
                set
                {
                    // A delegate that always returns true makes a while (reader.Read()) loop run
                    // forever. Count the calls instead: for example, return true for the first 3
                    // calls and false afterwards to expose three rows.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "Read", typeof(bool));
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.RecordsAffected" /> instance property getter.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32> RecordsAffectedGet
            {
                [ShimMethod("get_RecordsAffected", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlDataReader), null, "get_RecordsAffected", typeof(int));
                }
            }

            /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.System.Data.IDataRecord.GetData(System.Int32)" /> instance method.</summary>
            public static FakesDelegates.Func<MySqlDataReader, Int32, IDataReader> SystemDataIDataRecordGetDataInt32
            {
                // The name in ShimMethod must stay identical to the one passed to
                // SetShimNonPublicInstance below, interface qualifier included.
                [ShimMethod("System.Data.IDataRecord.GetData", 36)]
                set
                {
                    // GetData is an explicit implementation of IDataRecord. C# compiles it as a
                    // private method whose name carries the interface qualifier. That is why it
                    // uses the non-public registration and why the lookup name is
                    // "System.Data.IDataRecord.GetData" rather than "GetData". Only calls made
                    // through an IDataRecord or IDataReader reference reach it.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlDataReader), null, "System.Data.IDataRecord.GetData", typeof(System.Data.IDataReader), new Type[] { typeof(int) });
                }
            }
        }

        #endregion Fields

        #region Shims

        #region Get and set methods

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Behavior" /> instance property getter.</summary>
        public FakesDelegates.Func<CommandBehavior> BehaviorGet
        {
            [ShimMethod("get_Behavior", 36)]
            set
            {
                // Uncurrify turns the receiver-less delegate into the receiver-first shape that
                // AllInstances passes directly. Passing this.Instance instead of null limits the
                // replacement to the wrapped reader, so other readers keep their own behaviour.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, CommandBehavior>(value), typeof(MySqlDataReader), this.Instance, "get_Behavior", typeof(CommandBehavior));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.ClearCurrentResultset()" /> instance method.</summary>
        public FakesDelegates.Action ClearCurrentResultset
        {
            [ShimMethod("ClearCurrentResultset", 36)]
            set
            {
                // This affects only the wrapped reader. Its real ClearCurrentResultset body is
                // skipped for as long as this delegate is set.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader>(value), typeof(MySqlDataReader), this.Instance, "ClearCurrentResultset", typeof(void));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Close()" /> instance method.</summary>
        public FakesDelegates.Action Close
        {
            [ShimMethod("Close", 20)]
            set
            {
                // The delegate runs instead of the real Close for this reader only. Whatever the
                // real method releases stays held unless the delegate does it itself.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader>(value), typeof(MySqlDataReader), this.Instance, "Close", typeof(void));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Depth" /> instance property getter.</summary>
        public FakesDelegates.Func<Int32> DepthGet
        {
            [ShimMethod("get_Depth", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32>(value), typeof(MySqlDataReader), this.Instance, "get_Depth", typeof(int));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.FieldCount" /> instance property getter.</summary>
        public FakesDelegates.Func<Int32> FieldCountGet
        {
            [ShimMethod("get_FieldCount", 20)]
            set
            {
                // FieldCount on this reader bounds the ordinals that code passes to the other
                // per-instance getters, for example 0 to 2 for a value of 3.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32>(value), typeof(MySqlDataReader), this.Instance, "get_FieldCount", typeof(int));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetBoolean(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Boolean> GetBooleanInt32
        {
            [ShimMethod("GetBoolean", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Boolean>(value), typeof(MySqlDataReader), this.Instance, "GetBoolean", typeof(bool), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetBoolean(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Boolean> GetBooleanString
        {
            [ShimMethod("GetBoolean", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Boolean>(value), typeof(MySqlDataReader), this.Instance, "GetBoolean", typeof(bool), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetByte(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Byte> GetByteInt32
        {
            [ShimMethod("GetByte", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Byte>(value), typeof(MySqlDataReader), this.Instance, "GetByte", typeof(byte), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetByte(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Byte> GetByteString
        {
            [ShimMethod("GetByte", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Byte>(value), typeof(MySqlDataReader), this.Instance, "GetByte", typeof(byte), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetBytes(System.Int32,System.Int64,System.Byte[],System.Int32,System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Int64, Byte[], Int32, Int32, Int64> GetBytesInt32Int64ByteArrayInt32Int32
        {
            [ShimMethod("GetBytes", 20)]
            set
            {
                // The argument order and long return are the same as in the AllInstances form.
                // Only the receiver is dropped, because it is always the wrapped reader.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Int64, Byte[], Int32, Int32, Int64>(value), typeof(MySqlDataReader), this.Instance, "GetBytes", typeof(long), new Type[] { typeof(int), typeof(long), typeof(byte[]), typeof(int), typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetChar(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Char> GetCharInt32
        {
            [ShimMethod("GetChar", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Char>(value), typeof(MySqlDataReader), this.Instance, "GetChar", typeof(char), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetChar(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Char> GetCharString
        {
            [ShimMethod("GetChar", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Char>(value), typeof(MySqlDataReader), this.Instance, "GetChar", typeof(char), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetChars(System.Int32,System.Int64,System.Char[],System.Int32,System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Int64, Char[], Int32, Int32, Int64> GetCharsInt32Int64CharArrayInt32Int32
        {
            [ShimMethod("GetChars", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Int64, Char[], Int32, Int32, Int64>(value), typeof(MySqlDataReader), this.Instance, "GetChars", typeof(long), new Type[] { typeof(int), typeof(long), typeof(char[]), typeof(int), typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDataTypeName(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, String> GetDataTypeNameInt32
        {
            [ShimMethod("GetDataTypeName", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, String>(value), typeof(MySqlDataReader), this.Instance, "GetDataTypeName", typeof(string), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDateTime(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, DateTime> GetDateTimeInt32
        {
            [ShimMethod("GetDateTime", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, DateTime>(value), typeof(MySqlDataReader), this.Instance, "GetDateTime", typeof(System.DateTime), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDateTime(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, DateTime> GetDateTimeString
        {
            [ShimMethod("GetDateTime", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, DateTime>(value), typeof(MySqlDataReader), this.Instance, "GetDateTime", typeof(System.DateTime), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDecimal(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Decimal> GetDecimalInt32
        {
            [ShimMethod("GetDecimal", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Decimal>(value), typeof(MySqlDataReader), this.Instance, "GetDecimal", typeof(decimal), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDecimal(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Decimal> GetDecimalString
        {
            [ShimMethod("GetDecimal", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Decimal>(value), typeof(MySqlDataReader), this.Instance, "GetDecimal", typeof(decimal), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDouble(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Double> GetDoubleInt32
        {
            [ShimMethod("GetDouble", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Double>(value), typeof(MySqlDataReader), this.Instance, "GetDouble", typeof(double), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetDouble(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Double> GetDoubleString
        {
            [ShimMethod("GetDouble", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Double>(value), typeof(MySqlDataReader), this.Instance, "GetDouble", typeof(double), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetEnumerator()" /> instance method.</summary>
        public FakesDelegates.Func<IEnumerator> GetEnumerator
        {
            [ShimMethod("GetEnumerator", 20)]
            set
            {
                // No parameter-type array is passed for this parameterless method. The
                // registration still names the public GetEnumerator that foreach binds to.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, IEnumerator>(value), typeof(MySqlDataReader), this.Instance, "GetEnumerator", typeof(System.Collections.IEnumerator));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetFieldType(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Type> GetFieldTypeInt32
        {
            [ShimMethod("GetFieldType", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Type>(value), typeof(MySqlDataReader), this.Instance, "GetFieldType", typeof(System.Type), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetFloat(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Single> GetFloatInt32
        {
            [ShimMethod("GetFloat", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Single>(value), typeof(MySqlDataReader), this.Instance, "GetFloat", typeof(float), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetFloat(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Single> GetFloatString
        {
            [ShimMethod("GetFloat", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Single>(value), typeof(MySqlDataReader), this.Instance, "GetFloat", typeof(float), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetGuid(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Guid> GetGuidInt32
        {
            [ShimMethod("GetGuid", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Guid>(value), typeof(MySqlDataReader), this.Instance, "GetGuid", typeof(System.Guid), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetGuid(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Guid> GetGuidString
        {
            [ShimMethod("GetGuid", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Guid>(value), typeof(MySqlDataReader), this.Instance, "GetGuid", typeof(System.Guid), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt16(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Int16> GetInt16Int32
        {
            [ShimMethod("GetInt16", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Int16>(value), typeof(MySqlDataReader), this.Instance, "GetInt16", typeof(short), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt16(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Int16> GetInt16String
        {
            [ShimMethod("GetInt16", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Int16>(value), typeof(MySqlDataReader), this.Instance, "GetInt16", typeof(short), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt32(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Int32> GetInt32Int32
        {
            [ShimMethod("GetInt32", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Int32>(value), typeof(MySqlDataReader), this.Instance, "GetInt32", typeof(int), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt32(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Int32> GetInt32String
        {
            [ShimMethod("GetInt32", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Int32>(value), typeof(MySqlDataReader), this.Instance, "GetInt32", typeof(int), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt64(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Int64> GetInt64Int32
        {
            [ShimMethod("GetInt64", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Int64>(value), typeof(MySqlDataReader), this.Instance, "GetInt64", typeof(long), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetInt64(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Int64> GetInt64String
        {
            [ShimMethod("GetInt64", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Int64>(value), typeof(MySqlDataReader), this.Instance, "GetInt64", typeof(long), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetMySqlDateTime(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, MySqlDateTime> GetMySqlDateTimeInt32
        {
            [ShimMethod("GetMySqlDateTime", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, MySqlDateTime>(value), typeof(MySqlDataReader), this.Instance, "GetMySqlDateTime", typeof(MySql.Data.Types.MySqlDateTime), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetMySqlDateTime(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, MySqlDateTime> GetMySqlDateTimeString
        {
            [ShimMethod("GetMySqlDateTime", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, MySqlDateTime>(value), typeof(MySqlDataReader), this.Instance, "GetMySqlDateTime", typeof(MySql.Data.Types.MySqlDateTime), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetName(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, String> GetNameInt32
        {
            [ShimMethod("GetName", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, String>(value), typeof(MySqlDataReader), this.Instance, "GetName", typeof(string), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetOrdinal(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, Int32> GetOrdinalString
        {
            [ShimMethod("GetOrdinal", 20)]
            set
            {
                // Keep this consistent with the ordinal-based shims on the same reader, so a name
                // always resolves to an index those shims answer for.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Int32>(value), typeof(MySqlDataReader), this.Instance, "GetOrdinal", typeof(int), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetResultSet()" /> instance method.</summary>
        public FakesDelegates.Func<Int64> GetResultSet
        {
            [ShimMethod("GetResultSet", 36)]
            set
            {
                // GetResultSet is non-public. Per instance, it is registered with this.Instance
                // and the same long return type as the AllInstances form.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int64>(value), typeof(MySqlDataReader), this.Instance, "GetResultSet", typeof(long));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetSchemaTable()" /> instance method.</summary>
        public FakesDelegates.Func<DataTable> GetSchemaTable
        {
            [ShimMethod("GetSchemaTable", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, DataTable>(value), typeof(MySqlDataReader), this.Instance, "GetSchemaTable", typeof(System.Data.DataTable));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetString(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, String> GetStringInt32
        {
            [ShimMethod("GetString", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, String>(value), typeof(MySqlDataReader), this.Instance, "GetString", typeof(string), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetString(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, String> GetStringString
        {
            [ShimMethod("GetString", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, String>(value), typeof(MySqlDataReader), this.Instance, "GetString", typeof(string), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetTimeSpan(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, TimeSpan> GetTimeSpanInt32
        {
            [ShimMethod("GetTimeSpan", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, TimeSpan>(value), typeof(MySqlDataReader), this.Instance, "GetTimeSpan", typeof(System.TimeSpan), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetTimeSpan(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, TimeSpan> GetTimeSpanString
        {
            [ShimMethod("GetTimeSpan", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, TimeSpan>(value), typeof(MySqlDataReader), this.Instance, "GetTimeSpan", typeof(System.TimeSpan), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt16(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, UInt16> GetUInt16Int32
        {
            [ShimMethod("GetUInt16", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, UInt16>(value), typeof(MySqlDataReader), this.Instance, "GetUInt16", typeof(ushort), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt16(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, UInt16> GetUInt16String
        {
            [ShimMethod("GetUInt16", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, UInt16>(value), typeof(MySqlDataReader), this.Instance, "GetUInt16", typeof(ushort), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt32(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, UInt32> GetUInt32Int32
        {
            [ShimMethod("GetUInt32", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, UInt32>(value), typeof(MySqlDataReader), this.Instance, "GetUInt32", typeof(uint), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt32(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, UInt32> GetUInt32String
        {
            [ShimMethod("GetUInt32", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, UInt32>(value), typeof(MySqlDataReader), this.Instance, "GetUInt32", typeof(uint), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt64(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, UInt64> GetUInt64Int32
        {
            [ShimMethod("GetUInt64", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, UInt64>(value), typeof(MySqlDataReader), this.Instance, "GetUInt64", typeof(ulong), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetUInt64(System.String)" /> instance method.</summary>
        public FakesDelegates.Func<String, UInt64> GetUInt64String
        {
            [ShimMethod("GetUInt64", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, UInt64>(value), typeof(MySqlDataReader), this.Instance, "GetUInt64", typeof(ulong), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetValue(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Object> GetValueInt32
        {
            [ShimMethod("GetValue", 20)]
            set
            {
                // To model SQL NULL, return DBNull.Value here and true from IsDBNullInt32 for the
                // same ordinal. Code that checks one and then reads the other then sees a
                // consistent column.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Object>(value), typeof(MySqlDataReader), this.Instance, "GetValue", typeof(object), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.GetValues(System.Object[])" /> instance method.</summary>
        public FakesDelegates.Func<Object[], Int32> GetValuesObjectArray
        {
            [ShimMethod("GetValues", 20)]
            set
            {
                // The delegate writes into the caller's array and returns the count it filled,
                // capped by the array length.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Object[], Int32>(value), typeof(MySqlDataReader), this.Instance, "GetValues", typeof(int), new Type[] { typeof(object[]) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.HasRows" /> instance property getter.</summary>
        public FakesDelegates.Func<Boolean> HasRowsGet
        {
            [ShimMethod("get_HasRows", 20)]
            set
            {
                // Set this together with Read on the same reader. Code that checks HasRows first
                // would otherwise skip the rows Read yields.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Boolean>(value), typeof(MySqlDataReader), this.Instance, "get_HasRows", typeof(bool));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.InsertedId" /> instance property getter.</summary>
        public FakesDelegates.Func<Int64> InsertedIdGet
        {
            [ShimMethod("get_InsertedId", 36)]
            set
            {
                // InsertedId is a non-public getter, registered here for the wrapped reader only.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int64>(value), typeof(MySqlDataReader), this.Instance, "get_InsertedId", typeof(long));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.IsClosed" /> instance property getter.</summary>
        public FakesDelegates.Func<Boolean> IsClosedGet
        {
            [ShimMethod("get_IsClosed", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Boolean>(value), typeof(MySqlDataReader), this.Instance, "get_IsClosed", typeof(bool));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.IsDBNull(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, Boolean> IsDBNullInt32
        {
            [ShimMethod("IsDBNull", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Boolean>(value), typeof(MySqlDataReader), this.Instance, "IsDBNull", typeof(bool), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Item(System.Int32)" /> instance property getter.</summary>
        public FakesDelegates.Func<Int32, Object> ItemGetInt32
        {
            [ShimMethod("get_Item", 20)]
            set
            {
                // Both the reader[int] and reader[string] indexers come through get_Item. They are
                // set separately and differ only in the Type[] argument.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, Object>(value), typeof(MySqlDataReader), this.Instance, "get_Item", typeof(object), new Type[] { typeof(int) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Item(System.String)" /> instance property getter.</summary>
        public FakesDelegates.Func<String, Object> ItemGetString
        {
            [ShimMethod("get_Item", 20)]
            set
            {
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, String, Object>(value), typeof(MySqlDataReader), this.Instance, "get_Item", typeof(object), new Type[] { typeof(string) });
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.NextResult()" /> instance method.</summary>
        public FakesDelegates.Func<Boolean> NextResult
        {
            [ShimMethod("NextResult", 20)]
            set
            {
                // Returning false once ends the result-set loop, and returning true each time
                // keeps it going.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Boolean>(value), typeof(MySqlDataReader), this.Instance, "NextResult", typeof(bool));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.Read()" /> instance method.</summary>
        public FakesDelegates.Func<Boolean> Read
        {
            [ShimMethod("Read", 20)]
            set
            {
                // A counter captured by the lambda gives a fixed row count. Starting at 0 and
                // returning ++count <= 2 yields two rows, and every call after that returns false.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Boolean>(value), typeof(MySqlDataReader), this.Instance, "Read", typeof(bool));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.RecordsAffected" /> instance property getter.</summary>
        public FakesDelegates.Func<Int32> RecordsAffectedGet
        {
            [ShimMethod("get_RecordsAffected", 20)]
            set
            {
                // RecordsAffected is an int getter. Code that reports how many rows a statement
                // changed reads this value for the wrapped reader.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32>(value), typeof(MySqlDataReader), this.Instance, "get_RecordsAffected", typeof(int));
            }
        }

        /// <summary>A delegate type for hooking up <see cref="MySqlDataReader.System.Data.IDataRecord.GetData(System.Int32)" /> instance method.</summary>
        public FakesDelegates.Func<Int32, IDataReader> SystemDataIDataRecordGetDataInt32
        {
            [ShimMethod("System.Data.IDataRecord.GetData", 36)]
            set
            {
                // As in the AllInstances form, this explicit IDataRecord member is private. It is
                // reached only through an interface reference and uses the non-public registration
                // with the qualified name.
                ShimRuntime.SetShimNonPublicInstance(FakesExtensions.Uncurrify<MySqlDataReader, Int32, IDataReader>(value), typeof(MySqlDataReader), this.Instance, "System.Data.IDataRecord.GetData", typeof(System.Data.IDataReader), new Type[] { typeof(int) });
            }
        }

        #endregion
        #endregion
        #endregion
    }
}
