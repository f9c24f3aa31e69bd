/*
 * Exercises the ZXing fakes in three ways. A static shim on the non-public
 * GlobalHistogramBinarizer.estimateBlackPoint is registered once inside a shims context and
 * resolves back to the real method by reflection. It is then invoked through DynamicInvoke with an
 * argument array, so its out value comes back in that array. Stubs of LuminanceSource and
 * WifiResultParser answer according to InstanceBehavior. A VINResultParser stub first answers
 * through its ParseResult delegate, then through the real parser once the delegate is cleared and
 * CallBase is on.
 */
using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using ZXing;
using ZXing.Client.Result;
using ZXing.Client.Result.Fakes;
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
            // With an array of 7 buckets, the shim writes 7 into the out slot args[1] and returns
            // true.
            Assert.True((bool)shim.Shim.DynamicInvoke(args));
            Assert.Equal(7, args[1]);
        }

        var stub = new StubLuminanceSource(640, 480) { InstanceBehavior = StubBehaviors.DefaultValue };
        Assert.Null(stub.getRow(0, new byte[640]));
        stub.InstanceBehavior = StubBehaviors.NotImplemented;
        Assert.Throws<StubNotImplementedException>(() => stub.getRow(0, new byte[640]));
    }

    [Fact]
    public void ResultParserStubAnswersThroughParseResultThenTheBaseOrItsBehaviour()
    {
        var vin = new Result("1M8GDM9AXKP042788", null, null, BarcodeFormat.CODE_39);
        var answer = new TextParsedResult("from the stub", null);
        var stub = new StubVINResultParser { ParseResult = result => answer };
        Assert.Same(answer, stub.parse(vin));
        stub.ParseResult = null;
        stub.CallBase = true;
        Assert.Equal("1M8GDM9AXKP042788", Assert.IsType<VINParsedResult>(stub.parse(vin)).VIN);

        var wifi = new StubWifiResultParser { InstanceBehavior = StubBehaviors.NotImplemented };
        Assert.Throws<StubNotImplementedException>(() => wifi.parse(new Result("WIFI:S:loja;T:WPA;P:senha;;", null, null, BarcodeFormat.QR_CODE)));
    }
}
