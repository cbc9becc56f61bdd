using System;
using System.IO;
using IpPbx.Script.Migration;
using IpPbx.Script.Model;
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.GseBlocks;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Generation;
using IpPbx.Script.Model.Properties;
using IpPbx.Script.Model.Validation;
using Xunit;

namespace IpPbxScript.Tests
{
    public class UserBookScriptTests
    {
        // A user book as UserBookParser reads it: one wizard action, one wizard rule and its active flag.
        private static readonly string Book = File.ReadAllText(Path.Combine(Path.GetDirectoryName(typeof(UserBookScriptTests).Assembly.Location), "UserBook.txt"));

        [Fact]
        public void UserBookIsParsedAndItsRuleGeneratedAsLua()
        {
            var book = new UserBook(1);
            var parser = new UserBookParser();
            parser.Init(Book, ref book, ValidationContext.StaticDefaultValidationContext);

            Assert.True(parser.ParseFile());
            var rule = (WizardRuleDeclaration)book.GetRuleByName("FromBoss");
            Assert.Equal("Forward", rule.WizardActionSequence);
            Assert.True(book.GetRuleContentByName("FromBoss").IsEnabled);

            Assert.True(new ScriptGenerator().CreateCrmScript(book, new Version(13, 0), out var delete, out var lua));
            Assert.False(delete);
            Assert.Contains("function Forward()\r\n  ConnectToEx3(\"200\", \"20\", false, false)\r\nend", lua);
            Assert.Contains("if (AllSituations())\r\n        and (CallsWithCallerID(\"+4930123456\"))\r\n        and (AnyTime())\r\n      then\r\n        Forward()", lua);
        }

        [Fact]
        public void UndeclaredVariableIsRefused()
        {
            var block = new Block(2, EBlockType.eBlockIdDtmfString);

            var result = block.Params.SetParamValue(ValidationContext.StaticDefaultValidationContext, "szVarName", "nobody");

            Assert.False(result.Succeeded);
            Assert.Equal(Resources.ERR_VariabeNotDeclared, result.Message);
        }

        [Fact]
        public void MigrationStripsTheFormulaMarkOnlyFromValidValues()
        {
            Assert.Equal(EParamType.eBool, GseScriptMigration.GeType("bEnabled"));
            Assert.Equal("1234", GseScriptMigration.NormalizeValue("=\"1234\"", EParamType.eDTMFValue, ValidationContext.StaticDefaultValidationContext));
            Assert.Equal("=12x", GseScriptMigration.NormalizeValue("=12x", EParamType.eDTMFValue, ValidationContext.StaticDefaultValidationContext));
        }
    }
}
