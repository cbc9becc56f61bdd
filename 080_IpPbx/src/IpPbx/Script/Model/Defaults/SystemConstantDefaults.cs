/*
 * Supplies one fixed list of integer system constants: one per German federal state plus a
 * combined Köln/Düsseldorf entry, each with a numeric default and a readable description. The
 * private constructor builds the list once into a static instance, which List exposes.
 * IsNameOfConstant checks a name against that list case-insensitively. FilterConstants picks the
 * entries whose type fits the requested parameter types.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Xml.Serialization;
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.Parameters;

namespace IpPbx.Script.Model.Defaults
{
    public class SystemConstantDefaults : List<ScriptVariableDeclaration>
    {
        /// <summary>
        /// Private, so the static instance below is the only one.
        /// </summary>
        private SystemConstantDefaults()
        {
            // Each state gets a distinct power of two, from 1 for GSE_BL_BW to 32768 for
            // GSE_BL_TH, so several states can share one integer as a sum of distinct bits.
            // GSE_BL_KD is 66048, which is 65536 plus 512; 512 is the value of GSE_BL_NW, so the
            // KD value contains the NW bit.
            AddRange(new[] 
            {  
                // bundesland
                new ScriptVariableDeclaration
                {
                    // Every entry is marked as a system constant and typed eInteger, with its
                    // value held as decimal text in DefaultValue.
                    IsSystemConstant = true,
                    DefaultValue = "1",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_BW",
                    Description = "Baden-Württemberg",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "2",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_BY",
                    Description = "Bayern",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "4",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_BE",
                    Description = "Berlin",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "8",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_BB",
                    Description = "Brandenburg",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "16",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_HB",
                    Description = "Bremen",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "32",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_HH",
                    Description = "Hamburg",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "64",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_HE",
                    Description = "Hessen",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "128",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_MP",
                    Description = "Mecklenburg-Vorpommern",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "256",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_NI",
                    Description = "Niedersachsen",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "512",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_NW",
                    Description = "Nordrhein-Westfalen",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "1024",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_RP",
                    Description = "Rheinland-Pfalz",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "2048",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_SL",
                    Description = "Saarland",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "4096",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_SN",
                    Description = "Sachsen",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "8192",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_ST",
                    Description = "Sachen-Anhalt",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "16384",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_SH",
                    Description = "Schleswig-Holstein",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "32768",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_TH",
                    Description = "Thüringen",
                },
                new ScriptVariableDeclaration
                {
                    IsSystemConstant = true,
                    DefaultValue = "66048",
                    Type = EParamType.eInteger,
                    Name = "GSE_BL_KD",
                    Description = "Köln/Düsseldorf (Rosenmontag) (NRW is included)",
                }
            });
        }

        /// <summary>
        /// Created once during type initialization, before any static member here is used.
        /// </summary>
        private static readonly SystemConstantDefaults _singleton = new SystemConstantDefaults();

        /// <summary>
        /// Returns the same instance on every call, so any change made through it is seen by every
        /// caller.
        /// </summary>
        public static SystemConstantDefaults List { get { return _singleton; } }

        public static bool IsNameOfConstant(string name)
        {
            // Compares with the invariant culture, ignoring case; for example, "gse_bl_by" matches
            // GSE_BL_BY. A null name matches nothing and gives false.
            return _singleton.Any(x => String.Compare(name, x.Name, StringComparison.InvariantCultureIgnoreCase) == 0);
        }

        public static List<ScriptVariableDeclaration> FilterConstants(IEnumerable<EParamType> paramTypes)
        {
            // The requested types are first widened to their equivalents by ParamType. Since every
            // entry is eInteger, the result holds all seventeen constants or none, in a new list
            // that holds the same declaration objects.
            var expandedList = ParamType.ExpandTypesWithEquivalentTypes(paramTypes);
            return _singleton.Where(x => expandedList.Contains(x.Type)).ToList();
        }
    }
}
