/*
 * Builds the default parameter tree of the voicemail block as a one-element array whose root, the
 * bUseStdVM condition, holds every other voicemail setting. Optional features are ParamCategory
 * nodes, each with a single child that carries the value. Value parameters default to an empty
 * string or "false", except nRecordMessage ("180", bounded by "3" and "600", all given as
 * strings), szMailFolder ("INBOX") and bUseFromCriteria ("true"). Across the whole tree, including
 * the root at 12, each Order from 1 to 24 is used exactly once, instead of restarting at each
 * nesting level. ShiftOrder adds a fixed offset to one node's Order in place.
 */
using System;
using IpPbx.Script.Model.Properties;
using IpPbx.Script.Model.Components.Parameters;

namespace IpPbx.Script.Model.Defaults
{
   /// <summary>
   /// Zentrale Verwaltung der Defaults für alle Blocktypen
   /// </summary>
   internal partial class BlockTypeDefaults
   {
      /// <summary>
      /// Returns a new array on every call, so each caller gets its own Param objects to adjust.
      /// The whole tree is built in one nested initializer, with each child list wrapped in a
      /// Params constructed from an array. Unlike the builders in ConditionTypeDefaults, this
      /// method makes no CreateParentContextRelations call.
      /// </summary>
      private static Param[] createVoicemailParams()
      {
         // erstellt die Parameterliste für den VoiceMail-Block
         return new Param[]
            {
               new ParamCondition
               {
                  // This is a ParamCondition rather than a ParamCategory, and it is enabled by
                  // default. Its Order 12 falls between its children's orders 11 and 13 rather
                  // than before all of them.
                  Name = "bUseStdVM", // nicht gelöscht, weil die Blockparameter aller alten IPS-Versionen jeder möglicher Kombination mit diesem Parameternamen angelegt wurden
                  Order = 12,
                  DefaultEnabled = true,
                  Params = new Params(new Param[] {
                     new ParamCategory
                     {
                        // The three optional prompts bGreeting, bUseDTMF and bAnnouncement share
                        // one shape: a category with Order n holding exactly one sound file
                        // parameter with Order n+1, giving the pairs 1/2, 3/4 and 5/6.
                        Name = "bGreeting",
                        Order = 1,
                        Params = new Params(new Param[] {
                           new ParamType
                           {
                              // Defaults to no file. The empty default is paired with
                              // IfParentCategoryUnchecked, so whether it may stay empty depends on
                              // the bGreeting category, unlike szAddress and szSound, which are
                              // always allowed to be empty.
                              Name = "szGreetingSound",
                              Order = 2,
                              DefaultValue = string.Empty,
                              Type = EParamType.eAnnouncementSoundFileName,
                              EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked // 2.2.9.1
                           }})
                     },
                     new ParamCategory
                     {
                        Name = "bUseDTMF",
                        Order = 3,
                        Params = new Params(new Param[] {
                           new ParamType
                           {
                              // Follows the greeting sound's pattern one level below bUseDTMF
                              // (Order 3), taking Order 4.
                              Name = "szUseDTMFAnnouncementSound",
                              Order = 4,
                              Type = EParamType.eAnnouncementSoundFileName,
                              DefaultValue = string.Empty,
                              EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked // 2.2.9.1
                           }})
                     },
                     new ParamCategory
                     {
                        Name = "bAnnouncement",
                        Order = 5,
                        Params = new Params(new Param[] {
                           new ParamType
                           {
                              // Last of the three prompt pairs (Order 5/6). The parameters that
                              // follow, up to bSaveTmpFileNameToVar, sit directly under bUseStdVM,
                              // and szAddress and szSound among them accept an empty value at all
                              // times.
                              Name = "szAnnouncementSound",
                              Order = 6,
                              Type = EParamType.eAnnouncementSoundFileName,
                              DefaultValue = string.Empty,
                              EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked // 2.2.9.1
                           }})
                     },
                     new ParamType
                     {
                        Name = "nRecordMessage",
                        Order = 7,
                        DefaultValue = "180",
                        Type = EParamType.eInteger,
                        ValueMin = "3",
                        ValueMax = "600"
                     },
                     new ParamType
                     {
                        Name = "szAddress",
                        Order = 8,
                        Type = EParamType.eEmailAddresses,
                        DefaultValue = string.Empty,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                     },
                     new ParamType
                     {
                        Name = "szSound",
                        Order = 9,
                        Type = EParamType.eAnnouncementSoundFileName,
                        DefaultValue = string.Empty,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                     },
                     new ParamCategory
                     {
                        Name = "bSaveTmpFileNameToVar",
                        Order = 10,
                        Params = new Params(new Param[] {
                           new ParamVariableReference
                           {
                              // This is the only ParamVariableReference in the tree and the only
                              // leaf without a DefaultValue. Its Type is eTempFileName, and its
                              // EmptyAllowed depends on the enclosing bSaveTmpFileNameToVar
                              // category (Order 10).
                              Name = "rszVarToSaveTmpFileName",
                              Order = 11,
                              Type = EParamType.eTempFileName,
                              EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                           }})
                     },
                     new ParamCategory
                     {
                        Name = "bRIEnabled", // nicht gelöscht, weil die Blockparameter aller alten IPS-Versionen jeder möglichen Kombination mit diesem Parameternamen angelegt wurden
                        Order = 13,
                        DefaultEnabled = false,
                        Params = new Params(new Param[] {
                           new ParamCondition
                           {
                              // Sits two levels deep: bRIEnabled (Order 13, disabled by default)
                              // contains this condition, which is enabled by default. It takes
                              // Order 22 although its own descendants carry the lower orders 20
                              // and 21.
                              Name = "bUseStdRI", // nicht gelöscht, weil die Blockparameter aller alten IPS-Versionen jeder möglichen Kombination mit diesem Parameternamen angelegt wurden
                              Order = 22,
                              DefaultEnabled = true,
                              Params = new Params(new Param[] {
                                 new ParamCategory
                                 {
                                    // Off by default, which gives the default nesting bUseStdVM
                                    // (on), then bRIEnabled (off), then bUseStdRI (on), then this
                                    // category (off).
                                    Name = "bUsePINPrompt",
                                    Order = 20,
                                    DefaultEnabled = false,
                                    Params = new Params(new Param[] {
                                       new ParamType
                                       {
                                          // The only parameter in this tree that sets
                                          // ExpressionValueAllowed, and it sets it to false. Its
                                          // empty default depends on the bUsePINPrompt category
                                          // through IfParentCategoryUnchecked.
                                          Name = "szPIN",
                                          Order = 21,
                                          Type = EParamType.eString,
                                          DefaultValue = string.Empty,
                                          EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked,
                                          ExpressionValueAllowed = false
                                       }})
                                 }})
                           }})
                     },
                     new ParamType
                     {
                        Name = "bStdRIWithoutPIN",
                        Order = 23,
                        DefaultValue = "false",
                        Type = EParamType.eBool,
                        EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked // 2.1.11.7-115
                     },
                     new ParamType
                     {
                        Name = "szServerName",
                        Order = 14,
                        DefaultValue = string.Empty,
                        Type = EParamType.eString,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed // 2.2.9.1
                     },
                     new ParamType
                     {
                        Name = "szUserName",
                        Order = 15,
                        DefaultValue = string.Empty,
                        Type = EParamType.eString,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed // 2.2.9.1
                     },
                     new ParamType
                     {
                        Name = "szPassword",
                        Order = 16,
                        DefaultValue = string.Empty,
                        Type = EParamType.eString,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed // 2.2.9.1
                     },
                     new ParamType
                     {
                        Name = "bPasswordEncoded",
                        Order = 17,
                        DefaultValue = "false",
                        Type = EParamType.eBool,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                     },
                     new ParamType
                     {
                        Name = "szMailFolder",
                        Order = 18,
                        DefaultValue = "INBOX",
                        Type = EParamType.eString,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed // 2.2.9.1
                     },
                     new ParamType
                     {
                        Name = "bUseSSL",
                        Order = 19,
                        DefaultValue = "false",
                        Type = EParamType.eBool,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                     },
                     new ParamType
                     {
                        Name = "bUseFromCriteria",
                        Order = 24,
                        DefaultValue = "true",
                        Type = EParamType.eBool,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                     }
                  })
               }
            };
      }//createVoicemailParams

      /// <summary>
      /// Mutates the passed node in place by adding 18 to its Order, so a parameter at Order 6
      /// moves to 24. It does not touch the node's children, and a null argument throws a
      /// NullReferenceException.
      /// </summary>
      private static void ShiftOrder(Param x)
      { x.Order += 18; }//ShiftOrder

   }//class BlockTypeDefaults
}//ns
