/*
 * Checks both halves of the MySql.Data fakes in one test. Inside a shims context, setting a
 * per-instance shim on a MySqlConnection records exactly one registration: its type, name, flags
 * and parameter types resolve back to the non-public BeginDbTransaction(IsolationLevel), and its
 * delegate passes on the level it is invoked with. Outside the context, a stub exception answers
 * its members according to InstanceBehavior, returning defaults, keeping stored values or throwing
 * StubNotImplementedException.
 */
using System.Data;
using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using MySql.Data.MySqlClient;
using MySql.Data.MySqlClient.Fakes;
using MySql.Data.Types.Fakes;
using Xunit;

public class MySqlDataFakesTests
{
    [Fact]
    public void ShimIsKeptForTheRealMemberAndStubAnswersThroughItsBehaviour()
    {
        var connection = new MySqlConnection();
        using (ShimsContext.Create())
        {
            IsolationLevel seen = IsolationLevel.Unspecified;
            new ShimMySqlConnection(connection).BeginDbTransactionIsolationLevel = level => { seen = level; return null; };

            var shim = Assert.Single(ShimRuntime.Registrations);
            var real = typeof(MySqlConnection).GetMethod("BeginDbTransaction", BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { typeof(IsolationLevel) }, null);
            Assert.Equal(real, shim.Type.GetMethod(shim.Name, shim.Flags, null, shim.ParameterTypes, null));
            Assert.Equal(real.ReturnType, shim.ReturnType);
            Assert.Same(connection, shim.Instance);
            shim.Shim.DynamicInvoke(connection, IsolationLevel.Serializable);
            Assert.Equal(IsolationLevel.Serializable, seen);
        }

        var stub = new StubMySqlConversionException("conversion failed") { InstanceBehavior = StubBehaviors.DefaultValue };
        // Under DefaultValue, Message is null even though the constructor was given text.
        Assert.Null(stub.Message);
        stub.HelpLink = "help";
        Assert.Equal("help", stub.HelpLink);
        stub.InstanceBehavior = StubBehaviors.NotImplemented;
        Assert.Throws<StubNotImplementedException>(() => stub.Message);
    }
}
