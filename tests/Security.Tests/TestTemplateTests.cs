/*
 * Checks how test cases built on TestTemplate are discovered, run and logged. PowerCycle is a
 * minimal exported test case in this assembly. Reflection finds it by name in the assembly file
 * and Activator creates it. Its Execute writes through AddMessage into a Logger text log, whose
 * content is then checked. The listing test captures console output and checks where the program
 * searches for further test assemblies.
 */
using System;
using System.IO;
using System.Linq;
using Utils;
using Xunit;

namespace Security.Tests.TestCases
{
    /// <summary>A test case as the program's test assemblies export them.</summary>
    public class PowerCycle : TestTemplate
    {
        /// <summary>
        /// The name and description passed here both appear in the log.
        /// </summary>
        public PowerCycle() : base("Power cycle", "Turns the machine off and on", null) { }

        public override void Execute()
        {
            AddMessage(START_TEST_MESSAGE + TestName, MESSAGE);
            // This success status is the only status the case reports, and the log is expected to
            // show TEST RESULTS: PASSED.
            AddMessage("machine is back", MESSAGE, StatusCodes._PT_STATUS.PT_STATUS_SUCCESS);
        }
    }
}

namespace Security.Tests
{
    public class TestTemplateTests
    {
        private static readonly string Self = typeof(TestTemplateTests).Assembly.Location;

        [Fact]
        public void ExportedTestCaseIsFoundRunAndLoggedWithItsResult()
        {
            Type type;
            // The lowercase name still finds class PowerCycle, so the lookup ignores case.
            Assert.True(Reflection.IsTestCaseExported(Self, "powercycle", out type));
            var testCase = (TestTemplate)Activator.CreateInstance(type);
            // Older logs are deleted so that Single() below finds exactly the one log this run
            // writes.
            foreach (string old in Directory.GetFiles(".", "Log_*.txt")) File.Delete(old);
            Logger.GetInstance().SetFormat(Logger.LogFormatEnum.TEXT);
            testCase.Execute();
            string log = File.ReadAllText(Directory.GetFiles(".", "Log_*.txt").Single());
            foreach (string text in new[] { "Power cycle", "Turns the machine off and on",
                                            "Starting Test: Power cycle", "machine is back", "TEST RESULTS: PASSED" })
                Assert.Contains(text, log);
        }

        [Fact]
        public void ListingShowsTheTestCasesOfTheProgramsOwnAssemblies()
        {
            TextWriter console = Console.Out;
            var output = new StringWriter();
            Console.SetOut(output);
            try { Reflection.ListExportedTestCases(Self); }
            finally { Console.SetOut(console); }
            Assert.Contains("\tPowerCycle", output.ToString());
            // SoapTests is a class in the same assembly but not a TestTemplate, so it is not
            // reported as exported.
            Assert.False(Reflection.IsTestCaseExported(Self, "SoapTests", out _));
            // All test cases are looked for beside the program itself (here the test runner), not beside mono.
            Assert.EndsWith("xunit.console.exe", Reflection.GetProcessPath());
            var missing = Assert.Throws<FileNotFoundException>(() => Reflection.ListAllExportedTestCases());
            // The path is joined with a backslash even on this platform, so FileName is checked in
            // exactly that form.
            Assert.Equal(Path.GetDirectoryName(Reflection.GetProcessPath()) + "\\AgentPresence.dll", missing.FileName);
        }
    }
}
