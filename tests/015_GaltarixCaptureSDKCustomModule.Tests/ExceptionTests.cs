/*
 * Checks that a LoginException is a DorvolinException whose message carries the DBLite prefix,
 * whose error 0x2A lands in HResult 0x800A002A, and whose Source names the owner's type.
 */
using Galtarix.Capture.SDK.CustomModule;
using Galtarix.Capture.SDK.Data;
using Xunit;

public class ExceptionTests
{
    [Fact]
    public void CustomModuleExceptionsAreDorvolinExceptionsOfTheDBLiteModule()
    {
        DorvolinException ex = new LoginException("Login failed", (KfxDbError)0x2A);
        Assert.Equal("Galtarix.DBLite: Login failed", ex.Message);
        Assert.Equal(unchecked((int)0x800A002A), ex.HResult);
        Assert.Equal(0x2A, ex.Error);
        Assert.Equal(typeof(ExceptionTests).FullName, new Galtarix.Capture.SDK.CustomModule.LicensingException("x", (KfxDbError)1, this).Source);
    }
}
