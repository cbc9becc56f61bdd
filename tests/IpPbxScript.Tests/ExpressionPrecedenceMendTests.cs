using IpPbx.Script.Model;
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.GseBlocks;
using IpPbx.Script.Model.Generation;
using IpPbx.Script.Model.Validation;
using Xunit;

namespace IpPbxScript.Tests
{
    public class ExpressionPrecedenceMendTests
    {
        [Fact]
        public void AndBindsTighterThanOrInAnEvaluateCondition()
        {
            var script = new GseScript("evaluateTest", ESchemeType.Action);
            var block = script.GetBlock(script.AddBlock(0, EBlockType.eBlockIdCompare));

            Assert.True(block.Params.SetParamValue(ValidationContext.StaticDefaultValidationContext, "bCondition", "true or false and false").Succeeded);
            script.PutBlock(block);

            Assert.True(new ScriptGenerator().CreateGseScript(script, new System.Version(13, 0), out var lua));
            Assert.Contains("(true or (false and false))", lua);
        }
    }
}
