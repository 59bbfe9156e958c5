/*
 * Writes a brideRia.ini missing SERVERMSGPORT to a fresh temp folder, points config.ini beside the
 * Params assembly at it, and checks that Params reports Fatal while still reading the other ports.
 */
using System;
using System.IO;
using Xunit;

namespace brideRia.Tests
{
    public class ParamsTests
    {
        const string AppIni = "CULTUREINFO=fr-FR\nSERVERIP=127.0.0.1\nATELIERSDIRNAME=Ateliers\nTEMINTERFACE=FALSE\n" +
            "SERVERTCPPORT=4710\nSERVERHTTPPORT=4711\nSERVERLOGINPORT=4712\nSERVERMSGPORT=4713\nSERVERTCPTIMEOUT=5000\nUDPSRVPORTOFFSET=100\nLANGUAGE=F\n";

        /// <summary>
        /// Params finds GeneralConfigPath\brideRia.ini through StartupPath\config.ini (both may be
        /// opened once per process) and reports the first missing mandatory key as Fatal.
        /// </summary>
        [Fact]
        public void MissingMandatoryKeyIsFatal()
        {
            string dir = Path.Combine(Path.GetTempPath(), "brideRiaParams" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(dir, "user"));
            // The Replace removes the whole SERVERMSGPORT line with its newline, so the remaining
            // keys stay one per line.
            File.WriteAllText(Path.Combine(dir, "brideRia.ini"), AppIni.Replace("SERVERMSGPORT=4713\n", ""));
            string startup = Path.GetDirectoryName(typeof(Params).Assembly.Location);
            // This overwrites any config.ini already beside the assembly.
            File.WriteAllText(Path.Combine(startup, "config.ini"), "GENERALCONFIGPATH=" + dir + "\n");

            PlantFixture.ReleaseInits();
            Params appParams = new Params(Path.Combine(dir, "user"));

            Assert.Equal(ErrCode.Fatal, appParams.ErrorCode);
            Assert.Contains("Parameter SERVERMSGPORT doesn't exists", appParams.GetErrorMsg());
            // SERVERLOGINPORT=4712 is still read even though the error is Fatal.
            Assert.Equal(4712, appParams.ServerLoginPort);
        }
    }
}
