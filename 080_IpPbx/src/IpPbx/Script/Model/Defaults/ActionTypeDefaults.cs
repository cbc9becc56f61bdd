/*
 * Builds the built-in catalogue of script actions, each with a fixed name, display texts taken
 * from the Resources class and a tree of typed parameters carrying orders, defaults, value ranges
 * and empty-value rules. CreateDefaults constructs nine ActionInvocation entries one after another
 * and adds them to a new Actions collection. A parameter is either a plain ParamType value or a
 * ParamCategory or ParamCondition node that groups child parameters under a switch. The voicemail
 * parameter tree comes from createVoicemailParams, which is called twice so that Voicemail and
 * FollowMe each get their own objects. FollowMe's copy has its orders shifted before it is
 * appended, and nothing is cached, so every call returns freshly built objects.
 */
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Properties;
using System;
using System.Collections.Generic;

namespace IpPbx.Script.Model.Defaults
{
    /// <summary>
    /// Default instances for ActionType
    /// </summary>
    public class ActionTypeDefaults
    {
        /// <summary>
        /// Get default instance of Actions.
        /// </summary>
        /// <returns></returns>
        public static Actions CreateDefaults()
        {
            // The collection starts empty and entries are appended in the order of the regions
            // below, so the returned Actions holds Terminate first and RemoteInquiry last, nine
            // entries in all.
            var actions = new Actions();

            #region Terminate

            // The local `action` is reused for every entry. Each region assigns a new
            // ActionInvocation to it before adding it, so entries already added are not changed by
            // later assignments. Name is a literal identifier, while Disp, Desc and Desc2 are read
            // from Resources, so those texts follow the resource strings.
            var action = new ActionInvocation
            {
                Name = "Terminate",
                Disp = Resources.IDS_SYSACTION_Terminate_DISPLAY_NAME,
                Desc = Resources.IDS_SYSACTION_Terminate_DESC1,
                Desc2 = Resources.IDS_SYSACTION_Terminate_DESC2,
                ParamList = new Params
                {
                    new ParamType
                    {
                        // This is the only parameter of Terminate. Its DefaultValue "0" is stored
                        // as text like every default in this file, and EnumType names the script
                        // enum whose values the parameter takes.
                        Name = "nCause",
                        Order = 1,
                        DefaultValue = "0",
                        Type = EParamType.eEnumType,
                        EnumType = EScriptEnum.EPBXCallTermination
                    }
                }
            };
            actions.Add(action);


            #endregion Terminate

            #region ConnectTo

            // ConnectTo has four flat parameters whose orders 1 to 4 follow their declaration
            // sequence. Only the nested trees further down break that pattern.
            action = new ActionInvocation
            {
                Name = "ConnectTo",
                Disp = Resources.IDS_SYSACTION_ConnectTo_DISPLAY_NAME,
                Desc = Resources.IDS_SYSACTION_ConnectTo_DESC1,
                Desc2 = Resources.IDS_SYSACTION_ConnectTo_DESC2,
                ParamList = new Params
                {
                    new ParamType
                    {
                        // The default is the text of an expression beginning with "=", not a
                        // literal dial number. The nTimeout below defaults to 15 and is bounded by
                        // 5 and 180, and those bounds are strings as well.
                        Name = "szDialNumber",
                        Order = 1,
                        DefaultValue = "=IpPbx.GetMySelfString()",
                        Type = EParamType.eDialString
                    },
                    new ParamType()
                    {
                        Name = "nTimeout",
                        Order = 2,
                        DefaultValue = "15",
                        Type = EParamType.eInteger,
                        ValueMin = "5",
                        ValueMax = "180"
                    },
                    new ParamType
                    {
                        Name = "bProceedWithDestinationScript",
                        Order = 3,
                        DefaultValue = "false",
                        Type = EParamType.eBool
                    },
                    new ParamType
                    {
                        Name = "bIncludeMobileDevices",
                        Order = 4,
                        DefaultValue = "true",
                        Type = EParamType.eBool
                    },
                }
            };
            // ConnectTo is complete at this point, so it is the second entry in the collection.
            actions.Add(action);


            #endregion ConnectTo

            #region ConnectToDTMF

            // ConnectToDTMF is the only action with no ParamList assignment, so it keeps whatever
            // value ActionInvocation gives that property by default.
            action = new ActionInvocation
            {
                Name = "ConnectToDTMF",
                Disp = Resources.IDS_SYSACTION_ConnectToDTMF_DISPLAY_NAME,
                Desc = Resources.IDS_SYSACTION_ConnectToDTMF_DESC1,
                Desc2 = Resources.IDS_SYSACTION_ConnectToDTMF_DESC2,
            };
            actions.Add(action);


            #endregion ConnectToDTMF

            #region ConnectToLoop

            // Here Params is built by passing a Param array to its constructor instead of using
            // collection-initializer syntax. The array can mix ParamType and ParamCategory entries
            // because each is assignable to Param.
            action = new ActionInvocation
            {
                Name = "ConnectToLoop",
                Disp = Resources.IDS_SYSACTION_ConnectToLoop_DISPLAY_NAME,
                Desc = Resources.IDS_SYSACTION_ConnectToLoop_DESC1,
                Desc2 = Resources.IDS_SYSACTION_ConnectToLoop_DESC2,
                ParamList = new Params(
                new Param[]
                { 
                    new ParamType
                    {
                        // The first two parameters repeat ConnectTo's dial string and its 5 to 180
                        // timeout. They are separate instances, so editing one action's parameter
                        // does not change the other's.
                        Name = "szDialNumber",
                        Order = 1,
                        DefaultValue = "=IpPbx.GetMySelfString()",
                        Type = EParamType.eDialString
                    },
                    new ParamType
                    {
                        Name = "nTimeout",
                        Order = 2,
                        DefaultValue = "15",
                        Type = EParamType.eInteger,
                        ValueMin = "5",
                        ValueMax = "180"
                    },
                    new ParamCategory
                    {
                        Name = "bPlayAnnouncementSound",
                        Order = 0,
                        DefaultValue = "false",
                        Params = new Params
                        {
                            new ParamType 
                            {
                                // The enclosing category bPlayAnnouncementSound has Order 0 and
                                // sets DefaultValue "false" rather than DefaultEnabled. Its child
                                // szSound takes Order 3 and nNumberOfLoops follows with 4, so
                                // orders 1 to 4 are spread across the top level and the nested
                                // child.
                                Name = "szSound",
                                Order = 3,
                                DefaultValue = "beep.wav",
                                Type = EParamType.eAnnouncementSoundFileName
                            }
                        }
                    },
                    new ParamType
                    {
                        Name = "nNumberOfLoops",
                        Order = 4,
                        DefaultValue = "3",
                        Type = EParamType.eInteger
                    }
                })
            };
            // nNumberOfLoops has a default of 3 but no ValueMin or ValueMax, unlike the timeout in
            // the same list.
            actions.Add(action);


            #endregion ConnectToLoop

            #region PlaySound

            // PlaySound takes one sound file name. Its default "beep.wav" is the same default used
            // by every sound parameter in this file.
            action = new ActionInvocation
            {
                Name = "PlaySound",
                Disp = Resources.IDS_SYSACTION_PlaySound_DISPLAY_NAME,
                Desc = Resources.IDS_SYSACTION_PlaySound_DESC1,
                Desc2 = Resources.IDS_SYSACTION_PlaySound_DESC2,
                ParamList = new Params
                {
                    new ParamType
                    {
                        // This uses the announcement sound type. FollowMe's accept and pre-forward
                        // sounds use the alert sound type instead.
                        Name = "szSound",
                        Order = 1,
                        DefaultValue = "beep.wav",
                        Type = EParamType.eAnnouncementSoundFileName
                    }
                }
            };
            actions.Add(action);


            #endregion PlaySound

            #region Voicemail

            // Voicemail's parameters come entirely from createVoicemailParams, wrapped in a new
            // Params. The helper builds new objects on each call, so the order shift applied to
            // FollowMe's copy further down does not reach these.
            action = new ActionInvocation
            {
                Name = "Voicemail",
                Disp = Resources.IDS_SYSACTION_Voicemail_DISPLAY_NAME,
                Desc = Resources.IDS_SYSACTION_Voicemail_DESC1,
                Desc2 = Resources.IDS_SYSACTION_Voicemail_DESC2,
                ParamList = new Params(createVoicemailParams())
            };
            // The Voicemail parameters keep their unshifted orders, 1 through 20.
            actions.Add(action);


            #endregion Voicemail


            #region RecordMessage

            // RecordMessage has a 180 timeout with no ValueMin or ValueMax, unlike the 5 to 180
            // timeouts elsewhere, plus a bPlayBeep flag that defaults to false.
            action = new ActionInvocation
            {
                Name = "RecordMessage",
                Disp = Resources.IDS_SYSACTION_RecordMessage_DISPLAY_NAME,
                Desc = Resources.IDS_SYSACTION_RecordMessage_DESC1,
                Desc2 = Resources.IDS_SYSACTION_RecordMessage_DESC2,
                ParamList = new Params
                {
                    new ParamType
                    {
                        // The 180 default matches nRecordMessage in the voicemail tree, which is
                        // bounded by 3 and 600 instead.
                        Name = "nTimeout",
                        Order = 1,
                        DefaultValue = "180",
                        Type = EParamType.eInteger,
                    },
                    new ParamType
                    {
                        Name = "bPlayBeep",
                        Order = 2,
                        DefaultValue = "false",
                        Type = EParamType.eBool
                    },
                }
            };
            actions.Add(action);


            #endregion RecordMessage


            #region FollowMe

            // FollowMe combines its own options, ordered 1 to 17, with a second voicemail tree
            // appended after them. The delivery and each forwarding stage are categories that wrap
            // a target, a time or both.
            action = new ActionInvocation
            {
                Name = "FollowMe",
                Disp = Resources.IDS_SYSACTION_FollowMe_DISPLAY_NAME,
                Desc = Resources.IDS_SYSACTION_FollowMe_DESC1,
                Desc2 = Resources.IDS_SYSACTION_FollowMe_DESC2,
                ParamList = new Params
                {
                    new ParamCategory
                    {
                        // bAccept starts disabled. Its sound child uses IfParentCategoryUnchecked,
                        // the empty-value rule given to almost every child of a category in this
                        // file.
                        Name = "bAccept",
                        Order = 1,
                        DefaultEnabled = false,
                        Params = new Params
                        {
                            new ParamType
                            {
                                // The accept sound defaults to "beep.wav" but uses the alert sound
                                // type, as szPreFwdSound does.
                                Name = "szAcceptSound",
                                Order = 2,
                                DefaultValue = "beep.wav",
                                Type = EParamType.eAlertSoundFileName,
                                EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                            },
                        }
                    },
                    new ParamCategory
                    {
                        Name = "bDeliver",
                        Order = 3,
                        DefaultEnabled = true,
                        Params = new Params
                        {
                            new ParamType
                            {
                                // bDeliver is the only FollowMe category enabled by default, so
                                // its nDeliverSec of 15, bounded by 5 and 180, is active
                                // initially.
                                Name = "nDeliverSec",
                                Order = 4,
                                DefaultValue = "15",
                                ValueMin = "5",
                                ValueMax = "180",
                                EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked,
                                Type = EParamType.eInteger,
                            }
                        }
                    },
                    new ParamCategory
                    {
                        Name = "bCallFwd1",
                        Order = 5,
                        DefaultEnabled = false,
                        Params = new Params()
                        {
                            new ParamType
                            {
                                // bCallFwd1 to bCallFwd3 repeat one pattern with consecutive
                                // orders 5 to 7, 8 to 10 and 11 to 13: an empty dial string and a
                                // 15 second time limited to 5 to 180, both under the
                                // unchecked-parent empty rule. A new stage needs orders that keep
                                // every value unique and stay at or below 17.
                                Name = "szCallFwdTo1",
                                Order = 6,
                                DefaultValue = string.Empty,
                                Type = EParamType.eDialString,
                                EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                            },
                            new ParamType
                            {
                                Name = "nCallFwdSec1",
                                Order = 7,
                                DefaultValue = "15",
                                ValueMin = "5",
                                ValueMax = "180",
                                Type = EParamType.eInteger,
                                EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                            }
                        }
                    },
                    new ParamCategory
                    {
                        Name = "bCallFwd2",
                        Order = 8,
                        DefaultEnabled = false,
                        Params = new Params
                        {
                            new ParamType
                            {
                                // This is the second forwarding stage, identical to the first
                                // apart from its names and orders 8 to 10.
                                Name = "szCallFwdTo2",
                                Order = 9,
                                DefaultValue = string.Empty,
                                Type = EParamType.eDialString,
                                EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                            },
                            new ParamType
                            {
                                Name = "nCallFwdSec2",
                                Order = 10,
                                DefaultValue = "15",
                                ValueMin = "5",
                                ValueMax = "180",
                                Type = EParamType.eInteger,
                                EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                            }
                        }
                    },
                    new ParamCategory
                    {
                        Name = "bCallFwd3",
                        Order = 11,
                        DefaultEnabled = false,
                        Params = new Params()
                        {
                            new ParamType
                            {
                                // This is the third forwarding stage, with orders 11 to 13. The
                                // plain bCallFwdVoice flag follows at 14.
                                Name = "szCallFwdTo3",
                                Order = 12,
                                DefaultValue = string.Empty,
                                Type = EParamType.eDialString,
                                EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                            },
                            new ParamType
                            {
                                Name = "nCallFwdSec3",
                                Order = 13,
                                DefaultValue = "15",
                                ValueMin = "5",
                                ValueMax = "180",
                                Type = EParamType.eInteger,
                                EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                            }
                        }
                    },
                    new ParamType
                    {
                        Name = "bCallFwdVoice",
                        Order = 14,
                        DefaultValue = "false",
                        Type = EParamType.eBool
                    },
                    new ParamCategory()
                    {
                        Name = "bPreFwd",
                        Order = 15,
                        DefaultEnabled = false,
                        Params = new Params
                        {
                            new ParamType
                            {
                                    // bPreFwd (15) and its sound (16) come after bCallFwdVoice.
                                    // bActivate at 17 is the highest order in FollowMe's own list,
                                    // and that number matches the amount the voicemail copy is
                                    // shifted by below.
                                    Name = "szPreFwdSound",
                                    Order = 16,
                                    DefaultValue = "beep.wav",
                                    Type = EParamType.eAlertSoundFileName,
                                    EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                            },
                        }
                    },
                    new ParamType
                    {
                        Name = "bActivate",
                        Order = 17,
                        DefaultValue = "false",
                        Type = EParamType.eBool
                    },


                }
            };


            // A second call to createVoicemailParams creates new objects, so the order change
            // below alters only FollowMe's copy and leaves the Voicemail action's parameters as
            // built.
            var paramsVM = new Params(createVoicemailParams());

            // ForEach adds 17 to the Order of each parameter that GetAllOrderdParams returns. For
            // example, 1 becomes 18 and 20 becomes 37, which places them after FollowMe's own 1 to
            // 17. The shift runs on paramsVM before the merge, because running it on the combined
            // list would also move FollowMe's own orders.
            paramsVM.GetAllOrderdParams().ForEach(x => x.Order = x.Order + 17);

            // paramsVM holds a single top-level entry, the bUseStdVM condition, so FollowMe's list
            // ends with that condition right after bActivate.
            action.ParamList.AddRange(paramsVM);

            // FollowMe is added only after its parameter list has been merged and renumbered.
            actions.Add(action);


            #endregion FollowMe

            #region RemoteInquiry

            // RemoteInquiry is a flat list ordered 1 to 5. Its szPIN uses AlwaysAllowed because it
            // does not sit inside a category, unlike the szPIN nested in the voicemail tree.
            action = new ActionInvocation
            {
                Name = "RemoteInquiry",
                Disp = Resources.IDS_SYSACTION_RemoteInquiry_DISPLAY_NAME,
                Desc = Resources.IDS_SYSACTION_RemoteInquiry_DESC1,
                Desc2 = Resources.IDS_SYSACTION_RemoteInquiry_DESC2,
                ParamList = new Params
                {
                    new ParamType
                    {
                        // bRIEnabled is a plain flag that defaults to true here. The voicemail
                        // tree's bRIEnabled is a category that defaults to disabled.
                        Name = "bRIEnabled",
                        Order = 1,
                        DefaultValue = "true",
                        Type = EParamType.eBool
                    },
                    new ParamType
                    {
                        Name = "bUsePINPrompt",
                        Order = 2,
                        DefaultValue = "false",
                        Type = EParamType.eBool
                    },
                    new ParamType
                    {
                        Name = "szPIN",
                        Order = 3,
                        DefaultValue = string.Empty,
                        Type = EParamType.eString,
                        EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                    },
                    new ParamType
                    {
                        Name = "bUseStdRI",
                        Order = 4,
                        DefaultValue = "true",
                        Type = EParamType.eBool
                    },
                    new ParamType
                    {
                        Name = "bStdRIWithoutPIN",
                        Order = 5,
                        DefaultValue = "false",
                        Type = EParamType.eBool
                    },

                }
            };
            // RemoteInquiry is the last of the nine entries.
            actions.Add(action);


            #endregion RemoteInquiry

            // Every call builds all objects anew, so callers can modify the returned collection
            // without affecting later calls.
            return actions;
        }

        #region DefaultInstanceCreation


        /// <summary>
        /// Create parameters for the standard attendant menu / voicemail.
        /// </summary>
        /// <returns></returns>
        private static Param[] createVoicemailParams()
        {
            // Returns a one-element array holding the bUseStdVM condition, with the whole
            // voicemail tree below it. Orders 1 through 20 are each used once, but their
            // declaration sequence differs: the condition itself is 9, mail settings are 11 to 15,
            // remote inquiry uses 10 and 16 to 19, and bUseFromCriteria is 20. A new parameter
            // needs an unused number.
            return new Param[]
            {
                new ParamCondition()
                {
                    // This condition is enabled by default, and every other voicemail parameter
                    // sits one level below it. Its own Order 9 falls between szAddress (8) and the
                    // bRIEnabled category (10).
                    Name = "bUseStdVM",
                    Order = 9,
                    DefaultEnabled = true,
                    Params = new Params
                    {
                        new ParamCategory()
                        {
                            // bGreeting sets no DefaultEnabled, whereas the two sound categories
                            // after it set it to false explicitly.
                            Name = "bGreeting",
                            Order = 1,
                            Params = new Params()
                            {
                                new ParamType
                                {
                                    // The greeting sound defaults to "beep.wav" and may be empty
                                    // only under the unchecked-parent rule.
                                    Name = "szGreetingSound",
                                    Order = 2,
                                    DefaultValue = "beep.wav",
                                    Type = EParamType.eAnnouncementSoundFileName,
                                    EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                },

                            }
                        },
                        new ParamCategory()
                        {
                            Name = "bUseDTMF",
                            Order = 3,
                            DefaultEnabled = false,
                            Params = new Params
                            {
                                new ParamType
                                {
                                    // This child of bUseDTMF follows the same default-sound and
                                    // empty-value pattern as the greeting.
                                    Name = "szUseDTMFAnnouncementSound",
                                    Order = 4,
                                    Type = EParamType.eAnnouncementSoundFileName,
                                    DefaultValue = "beep.wav",
                                    EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                },
                            }
                        },
                        new ParamCategory()
                        {
                            Name = "bAnnouncement",
                            Order = 5,
                            DefaultEnabled = false,
                            Params = new Params
                            {
                                new ParamType
                                {
                                    // This is the last of the three sound categories, ordered 5
                                    // and 6, before the nRecordMessage limit of 3 to 600 at order
                                    // 7.
                                    Name = "szAnnouncementSound",
                                    Order = 6,
                                    Type = EParamType.eAnnouncementSoundFileName,
                                    DefaultValue = "beep.wav",
                                    EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                },
                            }
                        },
                        new ParamType()
                        {
                            Name = "nRecordMessage",
                            Order = 7,
                            DefaultValue = "180",
                            Type = EParamType.eInteger,
                            ValueMin = "3",
                            ValueMax = "600"
                        },
                        new ParamType                     // Add E-Mail address(es) for recorded messages.
                        {
                            Name = "szAddress",
                            Order = 8,
                            Type = EParamType.eEmailAddresses,
                            DefaultValue = string.Empty,
                            EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                        },

                        new ParamCategory()
                        {
                            Name = "bRIEnabled",
                            Order = 10,
                            DefaultEnabled = false,
                            Params = new Params
                            {
                                new ParamCondition()
                                {
                                    // The branch nests as bRIEnabled (10), then the bUseStdRI
                                    // condition (18), then the bUsePINPrompt category (16), then
                                    // szPIN (17), so depth and order do not rise together.
                                    // bStdRIWithoutPIN (19) sits directly under bUseStdVM, outside
                                    // this branch.
                                    Name = "bUseStdRI",
                                    Order = 18,
                                    DefaultEnabled = true,
                                    Params = new Params
                                    {
                                        new ParamCategory()
                                        {
                                            // This category defaults to disabled, and its only
                                            // child is the PIN.
                                            Name = "bUsePINPrompt",
                                            Order = 16,
                                            DefaultEnabled = false,
                                            Params =new Params
                                            {
                                                new ParamType
                                                {
                                                    // szPIN is the only parameter in this file that sets
                                                    // ExpressionValueAllowed to false. Its default is
                                                    // empty, allowed under the unchecked-parent rule.
                                                    Name  ="szPIN",
                                                    Order = 17,
                                                    Type = EParamType.eString,
                                                    DefaultValue = string.Empty,
                                                    EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked,
                                                    ExpressionValueAllowed =  false
                                                },
                                            }
                                        },
                                    }
                                },

                            }

                        },
                        new ParamType
                        {
                            Name = "bStdRIWithoutPIN",
                            Order = 19,
                            DefaultValue = "false",
                            Type = EParamType.eBool,
                            EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                        },

                        new ParamType                     // Add Mail Server.
                        {
                            Name = "szServerName",
                            Order = 11,
                            DefaultValue = string.Empty,
                            Type = EParamType.eString,
                            EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                        },
                        new ParamType                     // Add Mail User.
                        {
                            Name = "szUserName",
                            Order = 12,
                            DefaultValue = string.Empty,
                            Type = EParamType.eString,
                            EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                        },
                        new ParamType                     // Add Mail Password.
                        {
                            Name = "szPassword",
                            Order = 13,
                            DefaultValue = string.Empty,
                            Type = EParamType.eString,
                            EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                        },
                        new ParamType                     // Set Mail Folder.
                        {
                            Name = "szMailFolder",
                            Order = 14,
                            DefaultValue = "INBOX",
                            Type = EParamType.eString,
                            EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                        },
                        new ParamType()                    // Use SSL for email communication
                        {
                            Name = "bUseSSL",
                            Order = 15,
                            DefaultValue = "false",
                            Type = EParamType.eBool,
                            EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                        },
                        new ParamType()
                        {
                            Name = "bUseFromCriteria",
                            Order = 20,
                            DefaultValue = "true",
                            Type = EParamType.eBool,
                            EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                        },
                    }
                },              // End Use Standard Voicemail.											
            };
        }


        #endregion DefaultInstanceCreation
    }
}
