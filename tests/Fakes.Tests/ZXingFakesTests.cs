using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing.Common;
using ZXing.Common.Fakes;
using ZXing.Fakes;
using Xunit;

public class ZXingFakesTests
{
    [Fact]
    public void ShimIsKeptForTheRealMemberAndStubAnswersThroughItsBehaviour()
    {
        using (ShimsContext.Create())
        {
            ShimGlobalHistogramBinarizer.estimateBlackPointInt32ArrayInt32Out = (int[] buckets, out int blackPoint) => { blackPoint = buckets.Length; return true; };

            var shim = Assert.Single(ShimRuntime.Registrations);
            var real = typeof(GlobalHistogramBinarizer).GetMethod("estimateBlackPoint", BindingFlags.NonPublic | BindingFlags.Static);
            Assert.Equal(real, shim.Type.GetMethod(shim.Name, shim.Flags, null, shim.ParameterTypes, null));
            Assert.Equal(real.ReturnType, shim.ReturnType);
            var args = new object[] { new int[7], 0 };
            Assert.True((bool)shim.Shim.DynamicInvoke(args));
            Assert.Equal(7, args[1]);
        }

        var stub = new StubLuminanceSource(640, 480) { InstanceBehavior = StubBehaviors.DefaultValue };
        Assert.Null(stub.getRow(0, new byte[640]));
        stub.InstanceBehavior = StubBehaviors.NotImplemented;
        Assert.Throws<StubNotImplementedException>(() => stub.getRow(0, new byte[640]));
    }
}
