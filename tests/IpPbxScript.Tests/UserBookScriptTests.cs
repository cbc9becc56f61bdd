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
        public void RuleWithThenOnOneLineAndActiveAsNameValueIsParsed()
        {
            // The layout the parser documents: no Situations or Exceptions, "Then" and the action on
            // one line, and the active flags as name=value lines.
            var text = Book.Replace("\r\n", "\n").Replace("Situations\nAllSituations\nEnd Situations\n", "")
                .Replace("Then\nForward", "Then Forward").Replace("FromBoss(true)", "FromBoss=true");
            var book = new UserBook(1);
            var parser = new UserBookParser();
            parser.Init(text, ref book, ValidationContext.StaticDefaultValidationContext);

            Assert.True(parser.ParseFile());
            var rule = (WizardRuleDeclaration)book.GetRuleByName("FromBoss");
            Assert.Equal("Forward", rule.WizardActionSequence);
            Assert.Equal(2, rule.WizardConditions.Count);
            Assert.True(book.GetRuleContentByName("FromBoss").IsEnabled);
        }

        [Fact]
        public void BlockPutBackAfterEditingKeepsItsParameters()
        {
            var script = new GseScript("actionTest", ESchemeType.Action);
            var id = script.AddBlock(0, EBlockType.eBlockIdDtmfString);
            var block = script.GetBlock(id);
            var count = block.Params.Count;

            block.Comment = "edited";
            script.PutBlock(block);

            Assert.Equal("edited", script.GetBlock(id).Comment);
            Assert.Equal(count, script.GetBlock(id).Params.Count);
            Assert.NotEqual(0, count);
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
