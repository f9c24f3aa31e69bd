/*
 * Lets tests replace the static query helpers of MySqlHelper, so they return a DataRow, DataSet,
 * reader, scalar or row count chosen by a delegate, or perform a chosen action for an update,
 * instead of running their real code. Apart from the constructor shim, every property is static
 * and registers through SetShimPublicStatic or SetShimNonPublicStatic with no instance argument,
 * because the replaced methods are static. Overloads share a name, so each registration lists the
 * exact parameter types and return type. Setting one overload's delegate does not match the
 * others. The property names spell out those parameter types to tell overloads apart.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security;

namespace MySql.Data.MySqlClient.Fakes
{
    #pragma warning disable 1591

    /// <summary>Shim type for <see cref="T:MySql.Data.MySqlClient.MySqlHelper" />.</summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Correção de MySqlHelper")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    [Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::MySql.Data.MySqlClient.MySqlHelper))]
    public class ShimMySqlHelper : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.MySqlHelper>
    {
        /// <summary>Inicializa uma nova correção sem instância.</summary>
        public ShimMySqlHelper()
        {
        }
        
        /// <summary>Inicializa uma nova correção para a instância indicada.</summary>
        /// <param name="instance">Instância a corrigir.</param>
        public ShimMySqlHelper(global::MySql.Data.MySqlClient.MySqlHelper instance) : base(instance)
        {
        }
        
        /// <summary>Faz com que os métodos sem correção chamem a implementação original.</summary>
        public static void BehaveAsCurrent()
        {
            // Routes unshimmed MySqlHelper members, including every overload left without a
            // delegate, back to their real code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Faz com que os métodos sem correção gerem uma exceção de método não implementado.</summary>
        public static void BehaveAsNotImplemented()
        {
            // After this call, any MySqlHelper overload without a delegate raises an exception at
            // the call instead of reaching its real code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Define o comportamento padrão para os métodos de correção (retornar valores padrão ou deixar de implementar).</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // The property is write-only: the value goes straight to AttachToType and cannot be
            // read back.
            set
            {
                // The behavior is attached to the MySqlHelper type, which covers its static
                // methods as well as the constructor.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlHelper), value);
            }
        }
        
        /// <summary>Fake for instance constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlHelper> Constructor
        {
            // The constructor is registered through SetShimNonPublicInstance with 36, so a
            // non-public parameterless constructor can be detoured.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set
            {
                // The null instance and empty Type array make this delegate run for every
                // parameterless construction of MySqlHelper.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), null, ".ctor", typeof(void), new global::System.Type[] { });
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connectionString">Parâmetro connectionString.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="parms">Parâmetro parms.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::System.String, global::MySql.Data.MySqlClient.MySqlParameter[], global::System.Data.DataRow> ExecuteDataRowStringStringMySqlParameterArray
        {
            // This is the only ExecuteDataRow shim here. Its key is the connection-string, text
            // and parameter-array form returning DataRow.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteDataRow", 24)]
            set
            {
                // SetShimPublicStatic takes no instance argument, unlike the instance
                // registrations. The three Type entries must match the delegate's first three type
                // arguments in order. Example: a delegate returning a DataRow from a prepared
                // DataTable makes every call with these argument types yield that row.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteDataRow", typeof(global::System.Data.DataRow), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.String),         typeof(global::MySql.Data.MySqlClient.MySqlParameter[])});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connection">Parâmetro connection.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlConnection, global::System.String, global::System.Data.DataSet> ExecuteDatasetMySqlConnectionString
        {
            // First of four ExecuteDataset shims. This one matches the connection-object and text
            // overload.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteDataset", 24)]
            set
            {
                // The key of MySqlConnection then String distinguishes this overload from the
                // string-string one that also takes two arguments.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteDataset", typeof(global::System.Data.DataSet), new global::System.Type[] {        typeof(global::MySql.Data.MySqlClient.MySqlConnection),         typeof(global::System.String)});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connection">Parâmetro connection.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="parms">Parâmetro parms.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlConnection, global::System.String, global::MySql.Data.MySqlClient.MySqlParameter[], global::System.Data.DataSet> ExecuteDatasetMySqlConnectionStringMySqlParameterArray
        {
            // ExecuteDataset overload taking a connection object, text and a parameter array.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteDataset", 24)]
            set
            {
                // Setting this delegate leaves the two-argument connection overload untouched, so
                // a test that reaches both must set both.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteDataset", typeof(global::System.Data.DataSet), new global::System.Type[] {        typeof(global::MySql.Data.MySqlClient.MySqlConnection),         typeof(global::System.String),         typeof(global::MySql.Data.MySqlClient.MySqlParameter[])});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connectionString">Parâmetro connectionString.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::System.String, global::System.Data.DataSet> ExecuteDatasetStringString
        {
            // ExecuteDataset overload taking a connection string and command text.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteDataset", 24)]
            set
            {
                // Two String entries identify this overload. A delegate such as (cs, sql) => new
                // DataSet() returns an empty DataSet for every such call.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteDataset", typeof(global::System.Data.DataSet), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.String)});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connectionString">Parâmetro connectionString.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="parms">Parâmetro parms.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::System.String, global::MySql.Data.MySqlClient.MySqlParameter[], global::System.Data.DataSet> ExecuteDatasetStringStringMySqlParameterArray
        {
            // ExecuteDataset overload taking a connection string, text and a parameter array.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteDataset", 24)]
            set
            {
                // The trailing MySqlParameter[] entry separates this overload from the two-string
                // one; both return DataSet.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteDataset", typeof(global::System.Data.DataSet), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.String),         typeof(global::MySql.Data.MySqlClient.MySqlParameter[])});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connection">Parâmetro connection.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="parms">Parâmetro parms.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlConnection, global::System.String, global::MySql.Data.MySqlClient.MySqlParameter[], global::System.Int32> ExecuteNonQueryMySqlConnectionStringMySqlParameterArray
        {
            // ExecuteNonQuery overload taking a connection object, text and parameters, returning
            // the int the delegate chooses.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteNonQuery", 24)]
            set
            {
                // Example: (c, sql, p) => 3 makes every such call report 3 without sending
                // anything through the connection's real code.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteNonQuery", typeof(global::System.Int32), new global::System.Type[] {        typeof(global::MySql.Data.MySqlClient.MySqlConnection),         typeof(global::System.String),         typeof(global::MySql.Data.MySqlClient.MySqlParameter[])});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <returns>Valor de retorno do método correção.</returns>
        /// <param name="connectionString">Parâmetro connectionString.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="parms">Parâmetro parms.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::System.String, global::MySql.Data.MySqlClient.MySqlParameter[], global::System.Int32> ExecuteNonQueryStringStringMySqlParameterArray
        {
            // ExecuteNonQuery overload taking a connection string in place of a connection object.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteNonQuery", 24)]
            set
            {
                // The String first entry is what tells this apart from the MySqlConnection
                // overload above; both return Int32.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteNonQuery", typeof(global::System.Int32), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.String),         typeof(global::MySql.Data.MySqlClient.MySqlParameter[])});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connection">Parâmetro connection.</param>
        /// <param name="transaction">Parâmetro transaction.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="commandParameters">Parâmetro commandParameters.</param>
        /// <param name="externalConn">Parâmetro externalConn.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlConnection, global::MySql.Data.MySqlClient.MySqlTransaction, global::System.String, global::MySql.Data.MySqlClient.MySqlParameter[], global::System.Boolean, global::MySql.Data.MySqlClient.MySqlDataReader> ExecuteReaderMySqlConnectionMySqlTransactionStringMySqlParameterArrayBoolean
        {
            // The only non-public method shim in this class, so it carries 40 and uses the
            // non-public static registration instead of 24 and the public one.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteReader", 40)]
            set
            {
                // The five Type entries, ending in Boolean, select this ExecuteReader overload. A
                // delegate here detours a method that callers outside MySqlHelper do not reach
                // directly.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteReader", typeof(global::MySql.Data.MySqlClient.MySqlDataReader), new global::System.Type[] {        typeof(global::MySql.Data.MySqlClient.MySqlConnection),         typeof(global::MySql.Data.MySqlClient.MySqlTransaction),         typeof(global::System.String),         typeof(global::MySql.Data.MySqlClient.MySqlParameter[]),         typeof(global::System.Boolean)});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connectionString">Parâmetro connectionString.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::System.String, global::MySql.Data.MySqlClient.MySqlDataReader> ExecuteReaderStringString
        {
            // Public ExecuteReader overload taking a connection string and command text.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteReader", 24)]
            set
            {
                // Detouring this overload does not touch the non-public five-argument one, so
                // calls that reach it keep whatever behavior applies to it.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteReader", typeof(global::MySql.Data.MySqlClient.MySqlDataReader), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.String)});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connectionString">Parâmetro connectionString.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="parms">Parâmetro parms.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::System.String, global::MySql.Data.MySqlClient.MySqlParameter[], global::MySql.Data.MySqlClient.MySqlDataReader> ExecuteReaderStringStringMySqlParameterArray
        {
            // Public ExecuteReader overload that adds a parameter array to the string-string form.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteReader", 24)]
            set
            {
                // The MySqlParameter[] entry distinguishes this key from the two-string
                // ExecuteReader. Both return MySqlDataReader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteReader", typeof(global::MySql.Data.MySqlClient.MySqlDataReader), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.String),         typeof(global::MySql.Data.MySqlClient.MySqlParameter[])});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connection">Parâmetro connection.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlConnection, global::System.String, object> ExecuteScalarMySqlConnectionString
        {
            // ExecuteScalar overload taking a connection object and text, returning object.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteScalar", 24)]
            set
            {
                // The return type is given as typeof(object) to match the delegate's last type
                // argument. Example: (c, sql) => 5 makes every such call return the boxed int 5.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteScalar", typeof(object), new global::System.Type[] {        typeof(global::MySql.Data.MySqlClient.MySqlConnection),         typeof(global::System.String)});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <returns>Valor de retorno do método correção.</returns>
        /// <param name="connection">Parâmetro connection.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="parms">Parâmetro parms.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlConnection, global::System.String, global::MySql.Data.MySqlClient.MySqlParameter[], object> ExecuteScalarMySqlConnectionStringMySqlParameterArray
        {
            // ExecuteScalar overload taking a connection object, text and parameters.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteScalar", 24)]
            set
            {
                // The three Type entries keep this detour separate from the two-argument
                // connection overload above.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteScalar", typeof(object), new global::System.Type[] {        typeof(global::MySql.Data.MySqlClient.MySqlConnection),         typeof(global::System.String),         typeof(global::MySql.Data.MySqlClient.MySqlParameter[])});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <returns>Valor de retorno do método correção.</returns>
        /// <param name="connectionString">Parâmetro connectionString.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::System.String, object> ExecuteScalarStringString
        {
            // ExecuteScalar overload taking a connection string and command text.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteScalar", 24)]
            set
            {
                // Two String entries key this overload. A delegate returning null makes the call
                // yield null instead of running a query.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteScalar", typeof(object), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.String)});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <returns>Valor de retorno do método correção.</returns>
        /// <param name="connectionString">Parâmetro connectionString.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="parms">Parâmetro parms.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.String, global::System.String, global::MySql.Data.MySqlClient.MySqlParameter[], object> ExecuteScalarStringStringMySqlParameterArray
        {
            // ExecuteScalar overload taking a connection string, text and a parameter array.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("ExecuteScalar", 24)]
            set
            {
                // This is the last of the four ExecuteScalar keys. Each pairs one of connection or
                // string with an optional MySqlParameter[].
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "ExecuteScalar", typeof(object), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.String),         typeof(global::MySql.Data.MySqlClient.MySqlParameter[])});
            }
        }
        
        /// <summary>Lógica para substituir método.</summary>
        /// <param name="connectionString">Parâmetro connectionString.</param>
        /// <param name="commandText">Parâmetro commandText.</param>
        /// <param name="ds">Parâmetro ds.</param>
        /// <param name="tablename">Parâmetro tablename.</param>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::System.String, global::System.String, global::System.Data.DataSet, global::System.String> UpdateDataSetStringStringDataSetString
        {
            // UpdateDataSet is the only shim here built on Action, because the replaced method
            // returns nothing.
            [Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("UpdateDataSet", 24)]
            set
            {
                // typeof(void) and the four Type entries, ending in the DataSet and table-name
                // string, form the key. A delegate such as (cs, sql, ds, t) => { } turns every
                // such call into a no-op.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::MySql.Data.MySqlClient.MySqlHelper), "UpdateDataSet", typeof(void), new global::System.Type[] {        typeof(global::System.String),         typeof(global::System.String),         typeof(global::System.Data.DataSet),         typeof(global::System.String)});
            }
        }
    }
}
