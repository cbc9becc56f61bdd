/*
 * Builds and returns a fresh BlockTypes collection holding one BlockType entry for each block the
 * script model offers, from Start, End and Skip through the call, sound, DTMF, voicemail,
 * condition and call-queue blocks. Each entry ties an EBlockType id to resource-string captions,
 * an InternalName, a FunctionName string, HasInput/HasDisconnect/HasParameters flags, a tree of
 * parameter objects and an OutputList whose exits each carry an OutMapping state string.
 * CreateDefaults does all this in one straight pass: it reuses a single blockType local, fully
 * configures it, then calls blockTypes.Add before assigning the next block. The Situation, Call
 * and Time blocks take their ParamList from ConditionTypeDefaults. The FollowMe and Voicemail
 * blocks both draw parameters from createVoicemailParams, and FollowMe renumbers its copy before
 * appending it. Apart from those calls, the method reads no outside state.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IpPbx.Script.Model.Components.GseBlocks;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Properties;

namespace IpPbx.Script.Model.Defaults
{
    internal partial class BlockTypeDefaults
    {
        /// <summary>
        /// Creates the defaults.
        /// </summary>
        /// <returns>IpPbx.Script.Model.Components.GseBlocks.BlockTypes.</returns>
        public static BlockTypes CreateDefaults()
        {
            // A new BlockTypes is created on each call, so callers never share one collection
            // through this method. Entries reach the collection in the order of the Add calls
            // below. That runs from Start, End and Skip down to the queue blocks, 35 Add calls in
            // all, and each uses a distinct EBlockType value. The one blockType local is
            // reassigned for each block only after the previous block's Add call, so a new block
            // can be inserted anywhere by following the same define-then-Add pattern.
            BlockTypes blockTypes = new BlockTypes();

            /////////////////////////////////////////////////////////////////////////////////////////////////////////
            // Define the start block
            BlockType blockType = new BlockType
                {
                    Type = EBlockType.eBlockIdStart,
                    Name = Resources.IDS_BLOCK_Start_Name,
                    Desc = Resources.IDS_BLOCK_Start_R_DESC,
                    InternalName = "Start",
                    FunctionName = "gseStart",
                    HasInput = false,
                    HasDisconnect = false,
                    HasParameters = false,
                    IsDefaultBlock = true,
                    OutputList = new OutputList(new Output
                        {
                            Caption = Resources.IDS_OUTPUT_CAPTION_Start_script,
                            Image = 0,
                            OutMapping = "gseStateStarted"
                        })
                };
            // The Start block is the only entry here with HasInput false, so it can only begin a
            // flow. It has no parameters and no disconnect handling. Its single exit maps to
            // "gseStateStarted" with Image 0. It is one of exactly three entries that set
            // IsDefaultBlock to true, together with End and Skip. The other blocks leave
            // IsDefaultBlock at whatever BlockType defaults to.
            blockTypes.Add(blockType);

            // Define the end block
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdEnd,
                            Name = Resources.IDS_BLOCK_End_Name,
                            Desc = Resources.IDS_BLOCK_End_R_DESC,
                            InternalName = "End",
                            HasInput = true,
                            HasDisconnect = false,
                            HasParameters = true,
                            IsDefaultBlock = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "szReturnValue",
                                                       Order = 1,
                                                       DefaultValue = String.Empty,
                                                       Type = EParamType.eString,
                                                       EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                   })
                        };
            // The End block accepts input but sets no FunctionName and no OutputList, so nothing
            // can be chained after it. Its one parameter, szReturnValue, is an eString with an
            // empty default and EmptyAllowed.AlwaysAllowed. An End block with an empty return
            // value is therefore a valid configuration, and no value needs to be filled in.
            blockTypes.Add(blockType);

            // Define the skip block
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdSkip,
                            Name = Resources.IDS_BLOCK_Skip_Name,
                            Desc = Resources.IDS_BLOCK_Skip_DESC,
                            InternalName = "Skip",
                            HasInput = true,
                            HasDisconnect = false,
                            HasParameters = false,
                            IsDefaultBlock = true
                            //A skip block can not have an output, because it is skipped (no execution)
                        };
            // The Skip block is the third IsDefaultBlock entry. Like End, it sets no FunctionName
            // and declares no parameters. HasDisconnect is false, so it is not wired to the
            // Disconnected exit pattern that the call-handling blocks use.
            blockTypes.Add(blockType);

            /////////////////////////////////////////////////////////////////////////////////////////////////////////
            // Define block for conditions
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdSituation,
                            Name = Resources.IDS_BLOCK_Situation_Name,
                            Desc = Resources.IDS_BLOCK_Situation_DESC,
                            InternalName = "Situation",
                            FunctionName = "gseSituation",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_True,
                                                            Image = 0,
                                                            OutMapping = "gseStateTrue"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_False,
                                                            Image = 1,
                                                            OutMapping = "gseStateFalse",
                                                            LockedParamName = "AllSituations"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        }
                                )
                        };

            // ParamList is assigned after the object initializer instead of inside it, and it is
            // replaced wholesale by the list that
            // ConditionTypeDefaults.CreateParameterListForSituationConditions returns. Situation
            // has HasParameters true, so the entry only becomes complete once this assignment
            // runs. It must stay before the Add call below. The Call and Time blocks further down
            // follow the same pattern with their own ConditionTypeDefaults factories.
            blockType.ParamList = ConditionTypeDefaults.CreateParameterListForSituationConditions();

            // Situation has three exits: True (Image 0, "gseStateTrue"), False (Image 1,
            // "gseStateFalse") and Disconnected. The False exit names "AllSituations" as its
            // LockedParamName. This exit layout is repeated by the Call and Time blocks, each with
            // its own locking name. In this list, every block with HasDisconnect true ends its
            // OutputList with an exit that has Disconnect = true, Image 3 and OutMapping
            // "gseStateDisconnected". Keep that shape when adding such a block.
            blockTypes.Add(blockType);

            // Define block for terminate command
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdTerminate,
                            Name = Resources.IDS_BLOCK_Terminate_Name,
                            InternalName = "Terminate",
                            FunctionName = "gseTerminate",
                            Desc = Resources.IDS_BLOCK_Terminate_DESC,
                            HasInput = true,
                            HasDisconnect = false,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "nCause",
                                                       Order = 1,
                                                       DefaultValue = "0",
                                                       EnumType = EScriptEnum.EPBXCallTermination
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Terminated,
                                                            Image = 0,
                                                            OutMapping = "gseStateTerminated"
                                                        }
                                )
                        };
            // Terminate has one parameter, nCause. It sets an EnumType of
            // EScriptEnum.EPBXCallTermination instead of an EParamType, and its default is the
            // string "0". All defaults in this method are strings, including numeric and boolean
            // ones. HasDisconnect is false, and the only exit is Terminated ("gseStateTerminated",
            // Image 0), so no Disconnected exit is added for this block.
            blockTypes.Add(blockType);

            /////////////////////////////////////////////////////////////////////////////////////////////////////////
            // Define connect block
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdConnect,
                            Name = Resources.IDS_BLOCK_ConnectTo_Name,
                            InternalName = "ConnectTo",
                            FunctionName = "gseConnectToEx6",
                            Desc = Resources.IDS_BLOCK_ConnectTo_DESC,

                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(
                                new ParamType
                                {
                                    Name = "nTimeout",
                                    Order = 2,
                                    DefaultValue = "15",
                                    Type = EParamType.eInteger,
                                    ValueMin = "5",
                                    ValueMax = "180",
                                },
                                new ParamType
                                {
                                    Name = "szDialNumber",
                                    Order = 1,
                                    Type = EParamType.eDialString,
                                    DefaultValue = "=IpPbx.GetMySelfString()",
                                    EmptyAllowed = EParamEmptyAllowed.NeverAllowed
                                },
                                new ParamCondition
                                {
                                    Name = "bProceedWithDestinationScript",
                                    Order = 10,
                                    ToggleGroupName = "ORIGNUMBER",
                                    Params = new Params(
                                        new ParamCategory
                                        {
                                            Name = "bPlayAlertSound",
                                            Order = 8,
                                            Params = new Params(new ParamType
                                                                {
                                                                    Name = "szAlertSound",
                                                                    Order = 9,
                                                                    Type = EParamType.eAlertSoundFileName,
                                                                    DefaultValue = string.Empty,
                                                                    EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                                })
                                        },
                                        new ParamCategory
                                        {
                                            Name = "bUseDTMFMask",
                                            Order = 3,
                                            Params = new Params(new ParamType
                                                                {
                                                                    Name = "fMask",
                                                                    Order = 4,
                                                                    DefaultValue = string.Empty,
                                                                    Type = EParamType.eDTMFValue,
                                                                    EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                                },
                                                                new ParamCategory
                                                                {
                                                                    Name = "bStoreToVariable",
                                                                    Order = 5,
                                                                    Params = new Params(new ParamVariableReference
                                                                                        {
                                                                                            Name = "rszVariableName",
                                                                                            Order = 6,
                                                                                            DefaultValue = string.Empty,
                                                                                            Type = EParamType.eString,
                                                                                            EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                                                        })
                                                                },
                                                                new ParamType
                                                                {
                                                                    Name = "bResetVariableContent",
                                                                    Order = 7,
                                                                    DefaultValue = "true",
                                                                    Type = EParamType.eBool
                                                                })
                                        })
                                },
                                new ParamCondition
                                {
                                    Name = "bOriginalDestination",
                                    ToggleGroupName = "ORIGNUMBER",
                                    Params = new Params(
                                        new ParamType
                                        {
                                            Name = "szCallingPartyNumber",
                                            Order = 11,
                                            Type = EParamType.ePhoneNumber,
                                            DefaultValue = "=IpPbx.GetOrgDestinationString()"
                                        })
                                })
                ,
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Connected,
                                                            Image = 0,
                                                            OutMapping = "gseStateConnected"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Timeout,
                                                            Image = 24,
                                                            OutMapping = "gseStateTimeout"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Busy,
                                                            Image = 33,
                                                            OutMapping = "gseStateNoAnswer"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Not_delivered,
                                                            Image = 32,
                                                            OutMapping = "gseStateNotDelivered"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_DTMF_key_pressed,
                                                            Image = 4,
                                                            OutMapping = "gseStateDTMFKeyPressed",
                                                            UnlockedParamName = "bUseDTMFMask"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Proceed_with_destinations_call_routing,
                                                            Image = 30,
                                                            OutMapping = "gseStateProceedWDstScr",
                                                            UnlockedParamName = "bProceedWithDestinationScript"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        }
                                )
                        };
            // Order, not position in the initializer, numbers ConnectTo's parameters. nTimeout is
            // written first but has Order 2, and szDialNumber has Order 1. Across the nesting the
            // orders run 1 to 11: the DTMF mask subtree takes 3 to 7, bPlayAlertSound/szAlertSound
            // take 8 and 9, and bProceedWithDestinationScript takes 10. bOriginalDestination sets
            // no Order, only its child szCallingPartyNumber (11). The two ParamConditions share
            // ToggleGroupName "ORIGNUMBER". nTimeout's default "15" lies inside its range of "5"
            // to "180". The DTMF and proceed exits name the bUseDTMFMask and
            // bProceedWithDestinationScript entries through UnlockedParamName.
            blockTypes.Add(blockType);

            // Define block for playing sound to the connection
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdPlay,
                            Name = Resources.IDS_BLOCK_PlaySound_Name,
                            InternalName = "PlaySound",
                            FunctionName = "gsePlaySoundEx2",
                            Desc = Resources.IDS_BLOCK_PlaySound_DESC,

                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "szSound",
                                                       Order = 1,
                                                       Type = EParamType.eAnnouncementSoundFileName,
                                                       DefaultValue = string.Empty,
                                                       EmptyAllowed = EParamEmptyAllowed.NeverAllowed
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bUseDTMFMask",
                                                       Order = 2,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "fMask",
                                                               Order = 3,
                                                               DefaultValue = string.Empty,
                                                               Type = EParamType.eDTMFValue,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           },
                                                           new ParamCategory
                                                           {
                                                               Name = "bStoreToVariable",
                                                               Order = 4,
                                                               Params = new Params(
                                                                   new ParamVariableReference
                                                                   {
                                                                       Name = "rszVariableName",
                                                                       Order = 5,
                                                                       Type = EParamType.eString,
                                                                       EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                                   })
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "bResetVariableContent",
                                                               Order = 6,
                                                               DefaultValue = "true",
                                                               Type = EParamType.eBool
                                                           })
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bSkipBegining",
                                                       Order = 7,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "nSkipSeconds",
                                                               Order = 8,
                                                               DefaultValue = "0",
                                                               Type = EParamType.eInteger,
                                                               ValueMin = "0",
                                                               ValueMax = "180",
                                                           })
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bPlayControl",
                                                       Order = 9,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool,
                                                   }
                                ),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Played,
                                                            Image = 0,
                                                            OutMapping = "gseStatePlayed"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_DTMF_key_pressed,
                                                            Image = 4,
                                                            OutMapping = "gseStateDTMFKeyPressed",
                                                            UnlockedParamName = "bUseDTMFMask"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        }
                                )
                        };
            // PlaySound requires szSound (EmptyAllowed.NeverAllowed). Its orders run 1 to 9:
            // szSound 1, then the bUseDTMFMask category 2, fMask 3, the nested bStoreToVariable 4,
            // rszVariableName 5 and bResetVariableContent 6. After that come bSkipBegining 7 with
            // nSkipSeconds 8 (default "0", range "0" to "180") and bPlayControl 9. The fMask and
            // rszVariableName entries use IfParentCategoryUnchecked, so they may stay empty only
            // while their enclosing category is unchecked. The "DTMF key pressed" exit names
            // bUseDTMFMask as its UnlockedParamName.
            blockTypes.Add(blockType);

            // Define block to record a message in the connection
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdRecord,
                            Name = Resources.IDS_BLOCK_RecordMessage_Name,
                            InternalName = "RecordMessage",
                            FunctionName = "gseRecordMessageEx4",
                            Desc = Resources.IDS_BLOCK_RecordMessage_DESC,

                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "nTimeout",
                                                       Order = 1,
                                                       DefaultValue = "180",
                                                       Type = EParamType.eInteger,
                                                       ValueMin = "3",
                                                       ValueMax = "600",
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bPlayBeep",
                                                       Order = 2,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool,
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bSaveTmpFileNameToVar",
                                                       DefaultEnabled = false,
                                                       Order = 3,
                                                       Params = new Params(
                                                           new ParamVariableReference
                                                           {
                                                               Name = "rszVarToSaveTmpFileName",
                                                               Order = 4,
                                                               Type = EParamType.eTempFileName,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           })
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bUseDTMFMask",
                                                       Order = 5,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "fMask",
                                                               Order = 6,
                                                               DefaultValue = string.Empty,
                                                               Type = EParamType.eDTMFValue,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           },
                                                           new ParamCategory
                                                           {
                                                               Order = 7,
                                                               Name = "bStoreToVariable",
                                                               Params = new Params(
                                                                   new ParamVariableReference
                                                                   {
                                                                       Name = "rszVariableName",
                                                                       Order = 8,
                                                                       Type = EParamType.eString,
                                                                   })
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "bResetVariableContent",
                                                               Order = 9,
                                                               DefaultValue = "true",
                                                               Type = EParamType.eBool,
                                                           })
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bStopOnSilence",
                                                       Order = 10,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "nStopOnSilenceTimeout",
                                                               Order = 11,
                                                               DefaultValue = "5",
                                                               Type = EParamType.eInteger,
                                                               ValueMin = "1",
                                                               ValueMax = "180",
                                                           })
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Recorded_timeout,
                                                            Image = 24,
                                                            OutMapping = "gseStateTimeout"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Recorded_disconnected,
                                                            Image = 3,
                                                            OutMapping = "gseStateRecorded"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_DTMF_key_pressed,
                                                            Image = 4,
                                                            OutMapping = "gseStateDTMFKeyPressed",
                                                            UnlockedParamName = "bUseDTMFMask"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Silence_detected,
                                                            Image = 31,
                                                            OutMapping = "gseStateSilenceDetected",
                                                            UnlockedParamName = "bStopOnSilence"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        }
                                )
                        };
            // RecordMessage has nTimeout with Order 1, default "180" and range "3" to "600". It is
            // followed by bPlayBeep 2, then the bSaveTmpFileNameToVar category 3, which starts
            // with DefaultEnabled false and holds an eTempFileName variable reference at 4. The
            // DTMF subtree takes orders 5 to 9, and bStopOnSilence 10 holds nStopOnSilenceTimeout
            // 11 (default "5", range "1" to "180"). The exits are Recorded-timeout
            // ("gseStateTimeout"), Recorded-disconnected ("gseStateRecorded", Image 3 but without
            // Disconnect = true), DTMF and "Silence detected", followed by the flagged
            // Disconnected exit. The DTMF and "Silence detected" exits are tied to bUseDTMFMask
            // and bStopOnSilence.
            blockTypes.Add(blockType);

            // Define block to send an e-mail with/without attachment
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdSend,
                            Name = Resources.IDS_BLOCK_SendEmail_Name,
                            InternalName = "SendEmail",
                            FunctionName = "gseSendEMailEx3",
                            Desc = Resources.IDS_BLOCK_SendEmail_DESC,

                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "szAddress",
                                                       Order = 1,
                                                       Type = EParamType.eEmailAddresses,
                                                       DefaultValue = string.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szSubject",
                                                       Order = 2,
                                                       Type = EParamType.eString,
                                                       DefaultValue = string.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szBody",
                                                       Order = 3,
                                                       Type = EParamType.eString,
                                                       DefaultValue = string.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szFrom",
                                                       Order = 5,
                                                       Type = EParamType.eEmailAddress,
                                                       DefaultValue = string.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szReplyTo",
                                                       Order = 6,
                                                       Type = EParamType.eEmailAddress,
                                                       DefaultValue = string.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szCC",
                                                       Order = 7,
                                                       Type = EParamType.eEmailAddresses,
                                                       DefaultValue = string.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szBCC",
                                                       Order = 8,
                                                       Type = EParamType.eEmailAddresses,
                                                       DefaultValue = string.Empty
                                                   },
                                                   new ParamCondition
                                                   {
                                                       Name = "bAttachment",
                                                       Order = 4,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "bAttachRecordedMessage",
                                                               Type = EParamType.eBool,
                                                               ToggleGroupName = "ATTACHMENTTYPE"
                                                           },
                                                           new ParamCondition
                                                           {
                                                               Name = "bAttachFile",
                                                               ToggleGroupName = "ATTACHMENTTYPE",
                                                               Params = new Params(
                                                                   new ParamType
                                                                   {
                                                                       Name = "szFileNameToSend",
                                                                       Order = 9,
                                                                       Type = EParamType.eString,
                                                                       DefaultValue = string.Empty
                                                                   })
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "bSignalNewVoicemail",
                                                               Order = 10,
                                                               DefaultValue = "false",
                                                               Type = EParamType.eBool
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "szUserName",
                                                               Order = 11,
                                                               Type = EParamType.eUserName,
                                                               DefaultValue = string.Empty
                                                           }
                                        )
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Sent,
                                                            Image = 0,
                                                            OutMapping = "gseStateSent"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        }
                                )
                        };
            // bAttachment is declared last but carries Order 4, which places it between szBody (3)
            // and szFrom (5). Order 9 appears only in its nested szFileNameToSend. The recipient
            // fields szAddress, szCC and szBCC use eEmailAddresses, while szFrom and szReplyTo use
            // the single-address eEmailAddress. Inside bAttachment, bAttachRecordedMessage and
            // bAttachFile share ToggleGroupName "ATTACHMENTTYPE" and set no Order. No parameter of
            // SendEmail sets EmptyAllowed. The block has two exits, Sent ("gseStateSent") and
            // Disconnected.
            blockTypes.Add(blockType);

            // Define block for follow me
            blockType = new BlockType
            {
                Type = EBlockType.eBlockIdFollow,
                Name = Resources.IDS_BLOCK_FollowMe_Name,
                InternalName = "FollowMe",
                FunctionName = "gseFollowMeEx8",
                Desc = Resources.IDS_BLOCK_FollowMe_DESC,

                HasInput = true,
                HasDisconnect = true,
                HasParameters = true,
                ParamList = new Params(new ParamCategory
                {
                    Name = "bAccept",
                    Order = 1,
                    Params = new Params(
                        new ParamType
                        {
                            Name = "szAcceptSound",
                            Order = 2,
                            Type = EParamType.eAlertSoundFileName,
                            EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked,
                            DefaultValue = string.Empty
                        })
                },
                                       new ParamCategory
                {
                    Name = "bDeliver",
                    DefaultEnabled = true,
                    Order = 3,
                    Params = new Params(new ParamType
                    {
                        Name = "nDeliverSec",
                        Order = 4,
                        DefaultValue = "15",
                        ValueMin = "5",
                        ValueMax = "180",
                        EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked,
                        Type = EParamType.eInteger
                    })
                },
                                       new ParamCategory
                {
                    Name = "bCallFwd1",
                    Order = 5,
                    Params = new Params(
                        new ParamType
                        {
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
                        })
                },
                                       new ParamCategory
                {
                    Name = "bCallFwd2",
                    Order = 8,
                    Params = new Params(
                        new ParamType
                        {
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
                        })
                },
                                       new ParamCategory
                {
                    Name = "bCallFwd3",
                    Order = 11,
                    Params = new Params(
                        new ParamType
                        {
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
                        })
                },
                                       new ParamType
                {
                    Name = "bCallFwdVoice",
                    Order = 14,
                    DefaultValue = "false",
                    Type = EParamType.eBool
                },
                                       new ParamCategory
                {
                    Name = "bPreFwd",
                    Order = 15,
                    Params = new Params(new ParamType
                    {
                        Name = "szPreFwdSound",
                        Order = 16,
                        Type = EParamType.eAlertSoundFileName,
                        DefaultValue = string.Empty,
                        EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                    })
                },
                                       new ParamType
                {
                    Name = "bActivate",
                    Order = 17,
                    DefaultValue = "false",
                    Type = EParamType.eBool
                },
                                       new ParamType
                {
                    Name = "szCallingPartyNumber",
                    Order = 18,
                    DefaultValue = "=IpPbx.GetOrgDestinationString()",
                    Type = EParamType.ePhoneNumber
                }
                ),
                OutputList = new OutputList(new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Connected,
                    Image = 0,
                    OutMapping = "gseStateConnected"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_No_answer,
                    Image = 2,
                    OutMapping = "gseStateNoAnswer"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Voicemail_timeout,
                    Image = 24,
                    OutMapping = "gseStateTimeout",
                    UnlockedParamNameList = new[] { "bActivate", "bCallFwdVoice" }.ToList()
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Voicemail_disconnected,
                    Image = 3,
                    OutMapping = "gseStateRecorded",
                    UnlockedParamNameList = new[] { "bActivate", "bCallFwdVoice" }.ToList()
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Remote_Inquiry_successful,
                    Image = 0,
                    OutMapping = "gseStateIMAP4Success",
                    UnlockedParamName = "bRIEnabled"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Remote_Inquiry_access_failed,
                    Image = 26,
                    OutMapping = "gseStateIMAP4Error",
                    UnlockedParamName = "bRIEnabled"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                    Disconnect = true,
                    Image = 3,
                    OutMapping = "gseStateDisconnected"
                })
            };

            // createVoicemailParams is called here to get a separate parameter set that is merged
            // into FollowMe. The Voicemail block below calls it again for its own ParamList. The
            // renumbering on the next line acts only on the Params built here from this call's
            // result.
            Params customParams = new Params(createVoicemailParams());
            // Each parameter that GetAllOrderdParams yields gets 4 added to its Order before the
            // merge. For example, a voicemail parameter with Order 1 becomes Order 5 inside
            // FollowMe. Because ForEach mutates Order in place, the objects must be shifted before
            // AddRange, and the step must not be applied to the list used by the Voicemail block.
            customParams.GetAllOrderdParams().ForEach(p => p.Order += 4);
            // AddRange appends the shifted voicemail parameters after FollowMe's own 18 ordered
            // entries (bAccept 1 through szCallingPartyNumber 18). It extends the Params created
            // in the initializer and does not replace it.
            blockType.ParamList.AddRange(customParams);

            // FollowMe has several numbered slots. bAccept (1–2), bDeliver (3–4, DefaultEnabled
            // true, nDeliverSec default "15" in "5" to "180") and three call-forward categories
            // (5–7, 8–10, 11–13) each pair a dial string with a seconds value under the same
            // 15/5/180 limits. Then come bCallFwdVoice 14, bPreFwd 15–16, bActivate 17 and
            // szCallingPartyNumber 18. The two voicemail exits list both "bActivate" and
            // "bCallFwdVoice" in UnlockedParamNameList, the two remote-inquiry exits name
            // "bRIEnabled", and No answer uses Image 2 with "gseStateNoAnswer".
            blockTypes.Add(blockType);

            // Define block for voicemail
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdVoice,
                            Name = Resources.IDS_BLOCK_Voicemail_Name,
                            FunctionName = "gseVoicemailEx7",
                            InternalName = "Voicemail",
                            Desc = Resources.IDS_BLOCK_Voicemail_DESC,
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(createVoicemailParams()),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Recorded_timeout,
                                                            Image = 24,
                                                            OutMapping = "gseStateTimeout"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Recorded_disconnected,
                                                            Image = 3,
                                                            OutMapping = "gseStateRecorded"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Remote_Inquiry_successful,
                                                            Image = 0,
                                                            OutMapping = "gseStateIMAP4Success",
                                                            UnlockedParamName = "bRIEnabled"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Remote_Inquiry_access_failed,
                                                            Image = 26,
                                                            OutMapping = "gseStateIMAP4Error",
                                                            UnlockedParamName = "bRIEnabled"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        }
                                )
                        };
            // Voicemail uses an unshifted createVoicemailParams result. Its exits match FollowMe's
            // voicemail and remote-inquiry exits in caption, image and OutMapping:
            // "gseStateTimeout", "gseStateRecorded", "gseStateIMAP4Success" and
            // "gseStateIMAP4Error", plus Disconnected. Here only the two remote-inquiry exits
            // carry an UnlockedParamName ("bRIEnabled"). The recorded exits are not gated, unlike
            // in FollowMe where both list bActivate and bCallFwdVoice.
            blockTypes.Add(blockType);

            // Define block to inquire mail via IMAP4 /RI style
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdRemote,
                            Name = Resources.IDS_BLOCK_RemoteInquiry_Name,
                            InternalName = "RemoteInquiry",
                            FunctionName = "gseRemoteInquiryEx5",
                            Desc = Resources.IDS_BLOCK_RemoteInquiry_DESC,
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamCategory
                                                   {
                                                       Name = "bRIEnabled",
                                                       Order = 1,
                                                       DefaultEnabled = true,
                                                       Params = new Params(new ParamCondition
                                                                           {
                                                                               Name = "bUseStdRI",
                                                                               Order = 10,
                                                                               DefaultEnabled = true,
                                                                               Params = new Params(new ParamCategory
                                                                                                   {
                                                                                                       Name = "bUsePINPrompt",
                                                                                                       Order = 8,
                                                                                                       DefaultEnabled = false,
                                                                                                       Params = new Params(new ParamType
                                                                                                                           {
                                                                                                                               Name = "szPIN",
                                                                                                                               Order = 9,
                                                                                                                               Type = EParamType.eString,
                                                                                                                               DefaultValue = string.Empty,
                                                                                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked,
                                                                                                                               ExpressionValueAllowed = false, //This is not allowed in where-clauses! Otherwise evil IMAP4 injection is possible.
                                                                                                                           }
                                                                                                                    )
                                                                                                   })
                                                                           })
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bStdRIWithoutPIN",
                                                       Order = 11,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool,
                                                       EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szServerName",
                                                       Order = 2,
                                                       DefaultValue = string.Empty,
                                                       Type = EParamType.eString,
                                                       EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szUserName",
                                                       Order = 3,
                                                       DefaultValue = string.Empty,
                                                       Type = EParamType.eString,
                                                       EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szPassword",
                                                       Order = 4,
                                                       DefaultValue = string.Empty,
                                                       Type = EParamType.eString,
                                                       EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bPasswordEncoded",
                                                       Order = 5,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool,
                                                       EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szMailFolder",
                                                       Order = 6,
                                                       DefaultValue = "INBOX",
                                                       Type = EParamType.eString,
                                                       EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bUseSSL",
                                                       Order = 7,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool,
                                                       EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bUseFromCriteria",
                                                       Order = 12,
                                                       DefaultValue = "true",
                                                       Type = EParamType.eBool,
                                                       EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Successful,
                                                            Image = 0,
                                                            OutMapping = "gseStateIMAP4Success"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Access_Failed,
                                                            Image = 26,
                                                            OutMapping = "gseStateIMAP4Error"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        }
                                )
                        };
            // RemoteInquiry nests three levels. The bRIEnabled category (Order 1, DefaultEnabled
            // true) holds the bUseStdRI condition (10, DefaultEnabled true), which holds the
            // bUsePINPrompt category (8, DefaultEnabled false), which holds szPIN (9). Out of that
            // nesting come the connection fields szServerName 2, szUserName 3, szPassword 4,
            // bPasswordEncoded 5, szMailFolder 6 (default "INBOX") and bUseSSL 7, and after them
            // bStdRIWithoutPIN 11 and bUseFromCriteria 12 (default "true"). All connection fields
            // use AlwaysAllowed. The Successful and Access Failed exits map to the same
            // "gseStateIMAP4Success"/"gseStateIMAP4Error" states used by FollowMe and Voicemail.
            blockTypes.Add(blockType);

            // Define block to get a DTMF char
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdDtmf,
                            Name = Resources.IDS_BLOCK_GetDTMFChar_Name,
                            Desc = Resources.IDS_BLOCK_GetDTMFChar_DESC,
                            InternalName = "GetDTMFChar",
                            FunctionName = "gseGetDTMFCharEx3",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamCategory
                                                   {
                                                       Name = "bPlayFromVariable",
                                                       Order = 8,
                                                       Params = new Params(
                                                           new ParamVariableReference
                                                           {
                                                               Name = "szVariableToPlay",
                                                               Type = EParamType.eString,
                                                               Order = 9,
                                                               DefaultValue = string.Empty,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           })
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bPlaySound",
                                                       Order = 0,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "szSound",
                                                               Type = EParamType.eAnnouncementSoundFileName,
                                                               Order = 1,
                                                               DefaultValue = string.Empty,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "nRepetitions",
                                                               Order = 2,
                                                               DefaultValue = "0",
                                                               Type = EParamType.eInteger,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "nInterval",
                                                               Order = 3,
                                                               DefaultValue = "1",
                                                               Type = EParamType.eInteger,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           }
                                                       )
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bUseTimeout",
                                                       Order = 0,
                                                       DefaultEnabled = true,
                                                       Params = new Params(new ParamType
                                                                           {
                                                                               Name = "nTimeout",
                                                                               Order = 4,
                                                                               DefaultValue = "10",
                                                                               Type = EParamType.eInteger,
                                                                               ValueMin = "0",
                                                                               ValueMax = "60",
                                                                               EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                                           }
                                                                )
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bStoreToVariable",
                                                       Order = 5,
                                                       DefaultEnabled = false,
                                                       Params = new Params(
                                                           new ParamVariableReference
                                                           {
                                                               Name = "rszVariableName",
                                                               Order = 6,
                                                               DefaultValue = string.Empty,
                                                               Type = EParamType.eString,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "bResetVariableContent",
                                                               Order = 7,
                                                               DefaultValue = "true",
                                                               Type = EParamType.eBool,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           })
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "fMask",
                                                       Order = 10,
                                                       DefaultValue = "0123456789*#",
                                                       Type = EParamType.eDTMFValue,
                                                       EmptyAllowed = EParamEmptyAllowed.AlwaysAllowed
                                                   }
                                ),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_0,
                                                            Optional = true,
                                                            Image = 5,
                                                            OutMapping = "gseStateKey0"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_1,
                                                            Optional = true,
                                                            Image = 6,
                                                            OutMapping = "gseStateKey1"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_2,
                                                            Optional = true,
                                                            Image = 7,
                                                            OutMapping = "gseStateKey2"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_3,
                                                            Optional = true,
                                                            Image = 8,
                                                            OutMapping = "gseStateKey3"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_4,
                                                            Optional = true,
                                                            Image = 9,
                                                            OutMapping = "gseStateKey4"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_5,
                                                            Optional = true,
                                                            Image = 10,
                                                            OutMapping = "gseStateKey5"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_6,
                                                            Optional = true,
                                                            Image = 11,
                                                            OutMapping = "gseStateKey6"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_7,
                                                            Optional = true,
                                                            Image = 12,
                                                            OutMapping = "gseStateKey7"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_8,
                                                            Optional = true,
                                                            Image = 13,
                                                            OutMapping = "gseStateKey8"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_9,
                                                            Optional = true,
                                                            Image = 14,
                                                            OutMapping = "gseStateKey9"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_Asterisk, // *
                                                            Optional = true,
                                                            Image = 15,
                                                            OutMapping = "gseStateKey10"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_Hash, // Hash #
                                                            Optional = true,
                                                            Image = 16,
                                                            OutMapping = "gseStateKey11"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Timeout,
                                                            Image = 24,
                                                            OutMapping = "gseStateTimeout"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        }
                                )
                        };
            // GetDTMFChar defines twelve Optional key exits, mapped "gseStateKey0" to
            // "gseStateKey11". The star key maps to Key10 and the hash key to Key11. Image runs
            // key plus 5 for digits, so key 0 uses Image 5 and key 9 uses Image 14, with 15 for
            // star and 16 for hash. The default fMask "0123456789*#" lists the same twelve keys in
            // the same order. bUseTimeout starts enabled, with nTimeout default "10" in "0" to
            // "60". bStoreToVariable starts disabled, and bPlayFromVariable holds a variable
            // reference at Order 9.
            blockTypes.Add(blockType);


            /////////////////////////////////////////////////////////////////////////////////////////////////////////
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdCalls,
                            Name = Resources.IDS_BLOCK_Call_Name,
                            Desc = Resources.IDS_BLOCK_Call_DESC,
                            InternalName = "Call",
                            FunctionName = "gseCalls",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_True,
                                                            Image = 0,
                                                            OutMapping = "gseStateTrue"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_False,
                                                            Image = 1,
                                                            OutMapping = "gseStateFalse",
                                                            LockedParamName = "OnEveryCall"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };

            #region ParamType definition

            // As with Situation, the whole ParamList comes from a ConditionTypeDefaults factory,
            // here CreateParameterListForCallConditions. The assignment overwrites anything set
            // earlier. The False exit above is locked by the name "OnEveryCall", and its
            // True/False/Disconnected layout matches the Situation block.
            blockType.ParamList = ConditionTypeDefaults.CreateParameterListForCallConditions();
            #endregion

            // The Call block is added with FunctionName "gseCalls". It is configured in two steps:
            // outputs come from the initializer and parameters from the assignment just above.
            // Moving this Add call before that assignment would register the block without its
            // parameter list.
            blockTypes.Add(blockType);

            // Define block for time conditions
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdTimes,
                            Name = Resources.IDS_BLOCK_Time_Name,
                            Desc = Resources.IDS_BLOCK_Time_DESC,
                            InternalName = "Time",
                            FunctionName = "gseTimes",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_True,
                                                            Image = 0,
                                                            OutMapping = "gseStateTrue"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_False,
                                                            Image = 1,
                                                            OutMapping = "gseStateFalse",
                                                            LockedParamName = "AnyTime"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };

            #region ParamType definition
            // The Time block's parameters come from CreateParameterListForTimeConditions. Its
            // False exit is locked by "AnyTime", giving Situation, Call and Time each their own
            // locking name for the same three-exit shape.
            blockType.ParamList = ConditionTypeDefaults.CreateParameterListForTimeConditions();
            #endregion

            // The Time block is registered with FunctionName "gseTimes". Like Call and Situation,
            // it must receive its ParamList before this Add call.
            blockTypes.Add(blockType);

            // Define block for WdayConditionBase day of week conditions
            blockType = new BlockType
            {
                Type = EBlockType.eBlockIdDays,
                Name = Resources.IDS_BLOCK_DayOfWeek_Name,
                Desc = Resources.IDS_BLOCK_DayOfWeek_DESC,
                InternalName = "DayOfWeek",
                FunctionName = "gseDayOfWeekEx",
                HasInput = true,
                HasDisconnect = true,
                HasParameters = false,
                OutputList = new OutputList(new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Monday,
                    Image = 17,
                    OutMapping = "gseStateMonday"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Tuesday,
                    Image = 18,
                    OutMapping = "gseStateTuesday"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Wednesday,
                    Image = 19,
                    OutMapping = "gseStateWednesday"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Thursday,
                    Image = 20,
                    OutMapping = "gseStateThursday"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Friday,
                    Image = 21,
                    OutMapping = "gseStateFriday"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Saturday,
                    Image = 22,
                    OutMapping = "gseStateSaturday"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Sunday,
                    Image = 23,
                    OutMapping = "gseStateSunday"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Other_days,
                    Image = 25,
                    OutMapping = "gseStateSunday"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                    Disconnect = true,
                    Image = 3,
                    OutMapping = "gseStateDisconnected"
                })
            };

            // DayOfWeek has HasParameters false and no ParamList. Routing depends only on its
            // OutputList: seven weekday exits, Monday to Sunday, with Images 17 to 23 in sequence
            // and states "gseStateMonday" to "gseStateSunday". These are followed by "Other days"
            // (Image 25) and the flagged Disconnected exit. Because Image 24 is used for timeouts
            // elsewhere in this list, the numbering skips it between Sunday (23) and Other days
            // (25).
            blockTypes.Add(blockType);

            // Define block for disconnect command
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdDisconnect,
                            Name = Resources.IDS_BLOCK_Disconnect_Name,
                            Desc = Resources.IDS_BLOCK_Disconnect_DESC,
                            InternalName = "Disconnect",
                            HasInput = true,
                            HasDisconnect = false,
                            HasParameters = false,
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnection"
                                                        }
                                )
                        };
            // The Disconnect block sets no FunctionName and no parameters, and has HasDisconnect
            // false. Its single exit is flagged Disconnect = true with Image 3, but maps to
            // "gseStateDisconnection", not the "gseStateDisconnected" state that the other
            // Disconnected exits use. Code that matches exits by OutMapping must treat these as
            // two different strings.
            blockTypes.Add(blockType);

            /////////////////////////////////////////////////////////////////////////////////////////////////////////
            //Block to connect to multiple internal / external numbers
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdConnectLoop,
                            Name = Resources.IDS_BLOCK_ConnectToLoop_Name,
                            InternalName = "ConnectToLoop",
                            FunctionName = "gseConnectToLoopEx4",
                            Desc = Resources.IDS_BLOCK_ConnectToLoop_DESC,
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(
                                new ParamType
                                {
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
                                    ValueMin = "1",
                                    ValueMax = "20",
                                    Type = EParamType.eInteger
                                },
                                new ParamCategory
                                {
                                    Name = "bPlayAnnouncementSound",
                                    Params = new Params(new ParamType
                                                        {
                                                            Name = "szSound",
                                                            Order = 3,
                                                            DefaultValue = string.Empty,
                                                            Type = EParamType.eAnnouncementSoundFileName,
                                                            EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                        })
                                },
                                new ParamType
                                {
                                    Name = "nNumberOfLoops",
                                    Order = 4,
                                    DefaultValue = "3",
                                    ValueMin = "3",
                                    ValueMax = "180",
                                    Type = EParamType.eInteger
                                },
                                new ParamCategory
                                {
                                    Name = "bUseDTMFMask",
                                    Order = 5,
                                    Params = new Params(new ParamType
                                                        {
                                                            Name = "fMask",
                                                            Order = 6,
                                                            DefaultValue = string.Empty,
                                                            Type = EParamType.eDTMFValue,
                                                            EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                        },
                                                        new ParamCategory
                                                        {
                                                            Name = "bStoreToVariable",
                                                            Order = 7,
                                                            Params = new Params(new ParamVariableReference
                                                                                {
                                                                                    Name = "rszVariableName",
                                                                                    Order = 8,
                                                                                    Type = EParamType.eString
                                                                                })
                                                        },
                                                        new ParamType
                                                        {
                                                            Name = "bResetVariableContent",
                                                            Order = 9,
                                                            DefaultValue = "true",
                                                            Type = EParamType.eBool
                                                        })
                                },
                                new ParamCategory
                                {
                                    Name = "bPlayAlertSound",
                                    Order = 10,
                                    Params = new Params(new ParamType
                                                        {
                                                            Name = "szAlertSound",
                                                            Order = 11,
                                                            Type = EParamType.eAlertSoundFileName,
                                                            DefaultValue = string.Empty,
                                                            EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                        })
                                },
                                new ParamType
                                {
                                    Name = "szCallingPartyNumber",
                                    Order = 12,
                                    DefaultValue = "=IpPbx.GetOrgDestinationString()",
                                    Type = EParamType.ePhoneNumber
                                }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Connected,
                                                            Image = 0,
                                                            OutMapping = "gseStateConnected"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Timeout,
                                                            Image = 24,
                                                            OutMapping = "gseStateTimeout"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Busy,
                                                            Image = 33,
                                                            OutMapping = "gseStateNoAnswer"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_DTMF_key_pressed,
                                                            Image = 4,
                                                            OutMapping = "gseStateDTMFKeyPressed",
                                                            UnlockedParamName = "bUseDTMFMask"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // ConnectToLoop takes szDialNumber (Order 1), whose default is the expression text
            // "=IpPbx.GetMySelfString()", as in ConnectTo. Next comes nTimeout 2, default "15" in
            // "1" to "20", a tighter range than ConnectTo's "5" to "180". Then come
            // bPlayAnnouncementSound (no Order of its own, child szSound at 3), nNumberOfLoops 4
            // (default "3", range "3" to "180") and the DTMF subtree 5–9. The list ends with
            // bPlayAlertSound 10–11 and szCallingPartyNumber 12. The exits match ConnectTo's,
            // except that there is no Not-delivered or proceed exit.
            blockTypes.Add(blockType);

            // Define PBX script code language block
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdInsertScript,
                            Name = Resources.IDS_BLOCK_InsertScript_Name,
                            Desc = Resources.IDS_BLOCK_InsertScript_DESC,
                            InternalName = "InsertScript",
                            FunctionName = "gseInsertScript",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "szScriptCode",
                                                       Order = 1,
                                                       DefaultValue = "-- TODO: Insert you script code here\n\rUseExit = 0 -- Please use the variable UseExit for the block exits 0..9\n\r"
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Default,
                                                            Image = 0,
                                                            OutMapping = "gseStateKey0"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_1,
                                                            Image = 6,
                                                            OutMapping = "gseStateKey1"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_2,
                                                            Image = 7,
                                                            OutMapping = "gseStateKey2"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_3,
                                                            Image = 8,
                                                            OutMapping = "gseStateKey3"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_4,
                                                            Image = 9,
                                                            OutMapping = "gseStateKey4"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_5,
                                                            Image = 10,
                                                            OutMapping = "gseStateKey5"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_6,
                                                            Image = 11,
                                                            OutMapping = "gseStateKey6"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_7,
                                                            Image = 12,
                                                            OutMapping = "gseStateKey7"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_8,
                                                            Image = 13,
                                                            OutMapping = "gseStateKey8"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_9,
                                                            Image = 14,
                                                            OutMapping = "gseStateKey9"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // InsertScript has one untyped parameter, szScriptCode, whose default is a starter
            // script text that mentions a UseExit variable and exits 0 to 9. The OutputList has
            // ten non-Optional exits plus Disconnected. Default maps to "gseStateKey0" with Image
            // 0, and return codes 1 to 9 map to "gseStateKey1" to "gseStateKey9" with Images 6 to
            // 14. For example, return code 4 uses Image 9 and "gseStateKey4".
            blockTypes.Add(blockType);


            // Define block for DTMF String conditions
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdDtmfString,
                            Name = Resources.IDS_BLOCK_GetDTMFString_Name,
                            Desc = Resources.IDS_BLOCK_GetDTMFString_DESC,
                            InternalName = "GetDTMFString",
                            FunctionName = "gseGetDTMFStringEx2",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamVariableReference
                                                   {
                                                       Name = "szVarName",
                                                       Type = EParamType.eString,
                                                       Order = 1,
                                                       DefaultValue = string.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bResetVariableContent",
                                                       Order = 2,
                                                       DefaultValue = "true",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bPlaySound",
                                                       Order = 0,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "szSound",
                                                               Type = EParamType.eAnnouncementSoundFileName,
                                                               Order = 3,
                                                               DefaultValue = string.Empty,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           }
                                                       )
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bStopOnChar",
                                                       Order = 4,
                                                       DefaultEnabled = true,
                                                       Params = new Params(new ParamType
                                                                           {
                                                                               Name = "szStopChar",
                                                                               Order = 6,
                                                                               DefaultValue = "#",
                                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                                           }
                                                                )
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bStopOnLength",
                                                       Order = 5,
                                                       DefaultEnabled = true,
                                                       Params = new Params(new ParamType
                                                                           {
                                                                               Name = "nMaxLength",
                                                                               Order = 7,
                                                                               DefaultValue = "30",
                                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                                           }
                                                                )
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "nTimeout",
                                                       Order = 8,
                                                       DefaultValue = "5"
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Stored,
                                                            Image = 0,
                                                            OutMapping = "gseStateDTMFStringCollected"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Nothing_entered,
                                                            Image = 24,
                                                            OutMapping = "gseStateTimeout"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Key_Hash,
                                                            Image = 0,
                                                            OutMapping = "gseStateOnlyStopChar",
                                                            UnlockedParamName = "bStopOnChar"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // GetDTMFString writes into the szVarName variable reference (Order 1), with
            // bResetVariableContent 2 and an optional prompt under bPlaySound (child szSound 3).
            // Two stop conditions both start enabled: bStopOnChar holds szStopChar (default "#")
            // and bStopOnLength holds nMaxLength (default "30"). nTimeout (Order 8, default "5")
            // sets no Type. The hash-captioned exit maps to "gseStateOnlyStopChar" and is tied to
            // bStopOnChar. "Nothing entered" reuses the timeout state and image.
            blockTypes.Add(blockType);

            // Define block for variable
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdSetVar,
                            Name = Resources.IDS_BLOCK_SetVariable_Name,
                            Desc = Resources.IDS_BLOCK_SetVariable_DESC,
                            InternalName = "SetVariable",
                            FunctionName = "gseSetVariable",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Stored,
                                                            Image = 0,
                                                            OutMapping = "gseStateSetVariableNext"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };

            // SetVariable has HasParameters true but sets no ParamList in this method. Its outputs
            // are Stored, which maps to "gseStateSetVariableNext", and the flagged Disconnected
            // exit. Any parameter handling for this block comes from beyond the BlockType built
            // here.
            blockTypes.Add(blockType);

            // Define block for variable
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdCompare,
                            Name = Resources.IDS_BLOCK_Evaluate_Name,
                            Desc = Resources.IDS_BLOCK_Evaluate_DESC,
                            InternalName = "Evaluate",
                            FunctionName = "gseEvaluateEx",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamExpression
                                                   {
                                                       Name = "bCondition",
                                                       Order = 1,
                                                       Type = EParamType.eBool,
                                                       DefaultValue = string.Empty,
                                                       EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_True,
                                                            Image = 0,
                                                            OutMapping = "gseStateEvaluateMatch"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_False,
                                                            Image = 1,
                                                            OutMapping = "gseStateEvaluateNoMatch"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // Evaluate's only parameter is a ParamExpression named bCondition, typed eBool, with
            // an empty default and EmptyAllowed.IfParentCategoryUnchecked. Its True and False
            // exits map to "gseStateEvaluateMatch" and "gseStateEvaluateNoMatch". These are
            // distinct from the "gseStateTrue"/"gseStateFalse" states used by Situation, Call and
            // Time, even though the captions and images (0 and 1) are the same.
            blockTypes.Add(blockType);

            // Define block for play multiple sounds
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdMultiSound,
                            Name = Resources.IDS_BLOCK_PlayMultipleSounds_Name,
                            Desc = Resources.IDS_BLOCK_PlayMultipleSounds_DESC,
                            InternalName = "PlayMultipleSounds",
                            FunctionName = "gsePlayMultipleSoundsEx3",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamCategory
                                                   {
                                                       Name = "bUseDTMFMask",
                                                       Order = 1,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "fMask",
                                                               Order = 2,
                                                               DefaultValue = string.Empty,
                                                               Type = EParamType.eDTMFValue,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           },
                                                           new ParamCategory
                                                           {
                                                               Name = "bStoreToVariable",
                                                               Order = 3,
                                                               Params = new Params(
                                                                   new ParamVariableReference
                                                                   {
                                                                       Name = "rszVariableName",
                                                                       Order = 4,
                                                                       Type = EParamType.eString
                                                                   })
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "bResetVariableContent",
                                                               Order = 5,
                                                               DefaultValue = "true",
                                                               Type = EParamType.eBool
                                                           })
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bPlayControl",
                                                       Order = 9,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool,
                                                   },
                                                   new ParamConditionValues
                                                   {
                                                       Name = "PlaySoundList",
                                                       DefaultValue = "",
                                                       DefaultParamList = new Params(new ParamType
                                                                                     {
                                                                                         Name = "szSound",
                                                                                         Order = 6,
                                                                                         DefaultValue = "",
                                                                                         Type = EParamType.eAnnouncementSoundFileName
                                                                                     },
                                                                                     new ParamCategory
                                                                                     {
                                                                                         Name = "bSkipBegining",
                                                                                         Order = 7,
                                                                                         Params = new Params(
                                                                                             new ParamType
                                                                                             {
                                                                                                 Name = "nSkipSeconds",
                                                                                                 Order = 8,
                                                                                                 DefaultValue = "0",
                                                                                                 Type = EParamType.eInteger,
                                                                                                 ValueMin = "0",
                                                                                                 ValueMax = "180",
                                                                                             })
                                                                                     }
                                                           )
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Played,
                                                            Image = 0,
                                                            OutMapping = "gseStatePlayed"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Not_played,
                                                            Image = 1,
                                                            OutMapping = "gseStateNoPlayed"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_DTMF_key_pressed,
                                                            Image = 4,
                                                            OutMapping = "gseStateDTMFKeyPressed",
                                                            UnlockedParamName = "bUseDTMFMask"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // PlayMultipleSounds numbers its parameters 1 to 9 across nesting. The DTMF subtree
            // takes 1–5, the per-sound template inside PlaySoundList takes 6–8 (szSound,
            // bSkipBegining, nSkipSeconds with "0" to "180"), and bPlayControl takes 9.
            // PlaySoundList is a ParamConditionValues that sets no Order. It supplies its
            // parameters through DefaultParamList, not Params, and uses the same names as the
            // PlaySound block's single-sound settings. Beyond the PlaySound exits, this block adds
            // "Not played", mapped to "gseStateNoPlayed" with Image 1.
            blockTypes.Add(blockType);

            // Define a block for the PlaySoundDigits function
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdSayNumber,
                            Name = Resources.IDS_BLOCK_SayNumber_Name,
                            Desc = Resources.IDS_BLOCK_SayNumber_DESC,
                            InternalName = "SayNumber",
                            FunctionName = "gseSayNumberEx",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "szDigitString",
                                                       Order = 1,
                                                       DefaultValue = string.Empty,
                                                       Type = EParamType.ePhoneNumber
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bUseDTMFMask",
                                                       Order = 2,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "fMask",
                                                               Order = 3,
                                                               DefaultValue = string.Empty,
                                                               Type = EParamType.eDTMFValue,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           },
                                                           new ParamCategory
                                                           {
                                                               Name = "bStoreToVariable",
                                                               Order = 4,
                                                               Params = new Params(
                                                                   new ParamVariableReference
                                                                   {
                                                                       Name = "rszVariableName",
                                                                       Order = 5,
                                                                       DefaultValue = string.Empty,
                                                                       Type = EParamType.eString,
                                                                       EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                                   })
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "bResetVariableContent",
                                                               Order = 6,
                                                               DefaultValue = "true",
                                                               Type = EParamType.eBool
                                                           })
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Played,
                                                            Image = 0,
                                                            OutMapping = "gseStatePlayed"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_DTMF_key_pressed,
                                                            Image = 4,
                                                            OutMapping = "gseStateDTMFKeyPressed",
                                                            UnlockedParamName = "bUseDTMFMask"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // SayNumber takes szDigitString (Order 1, ePhoneNumber, empty default), followed by
            // the shared DTMF subtree at orders 2–6. That subtree is bUseDTMFMask 2, fMask 3,
            // bStoreToVariable 4, rszVariableName 5 and bResetVariableContent 6. The outputs are
            // Played, DTMF key pressed (tied to bUseDTMFMask) and Disconnected. Unlike SayDate and
            // SayTime, there is no Invalid Parameter exit.
            blockTypes.Add(blockType);


            // Define a block for the SayDate function
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdSayDate,
                            Name = Resources.IDS_BLOCK_SayDate_Name,
                            Desc = Resources.IDS_BLOCK_SayDate_DESC,
                            InternalName = "SayDate",
                            FunctionName = "gseSayDateEx2",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "szDate",
                                                       Order = 1,
                                                       DefaultValue = string.Empty,
                                                       Type = EParamType.eDate
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bPlayDOF",
                                                       Order = 2,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bUseDTMFMask",
                                                       Order = 3,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "fMask",
                                                               Order = 4,
                                                               DefaultValue = string.Empty,
                                                               Type = EParamType.eDTMFValue,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           },
                                                           new ParamCategory
                                                           {
                                                               Name = "bStoreToVariable",
                                                               Order = 5,
                                                               Params = new Params(
                                                                   new ParamVariableReference
                                                                   {
                                                                       Name = "rszVariableName",
                                                                       Order = 6,
                                                                       DefaultValue = string.Empty,
                                                                       Type = EParamType.eString,
                                                                       EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                                   })
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "bResetVariableContent",
                                                               Order = 7,
                                                               DefaultValue = "true",
                                                               Type = EParamType.eBool
                                                           })
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bSayTodayYesterday",
                                                       Order = 8,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Played,
                                                            Image = 0,
                                                            OutMapping = "gseStatePlayed"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_DTMF_key_pressed,
                                                            Image = 4,
                                                            OutMapping = "gseStateDTMFKeyPressed",
                                                            UnlockedParamName = "bUseDTMFMask"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Invalid_Parameter,
                                                            Image = 29,
                                                            OutMapping = "gseStateFailed"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // SayDate takes szDate (eDate) at Order 1 and bPlayDOF 2, followed by the DTMF subtree
            // 3–7, and ends with bSayTodayYesterday 8. Both boolean flags default to "false". The
            // "Invalid Parameter" exit maps to "gseStateFailed" with Image 29. The same state
            // string is used for failure exits in the queue blocks, where it comes with Image 36.
            blockTypes.Add(blockType);


            // Define a block for the SayTime function
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdSayTime,
                            Name = Resources.IDS_BLOCK_SayTime_Name,
                            Desc = Resources.IDS_BLOCK_SayTime_DESC,
                            InternalName = "SayTime",
                            FunctionName = "gseSayTimeEx",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "szTime",
                                                       Order = 1,
                                                       DefaultValue = string.Empty,
                                                       Type = EParamType.eTime
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bSaySeconds",
                                                       Order = 2,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamCategory
                                                   {
                                                       Name = "bUseDTMFMask",
                                                       Order = 3,
                                                       Params = new Params(
                                                           new ParamType
                                                           {
                                                               Name = "fMask",
                                                               Order = 4,
                                                               DefaultValue = string.Empty,
                                                               Type = EParamType.eDTMFValue,
                                                               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                           },
                                                           new ParamCategory
                                                           {
                                                               Name = "bStoreToVariable",
                                                               Order = 5,
                                                               Params = new Params(
                                                                   new ParamVariableReference
                                                                   {
                                                                       Name = "rszVariableName",
                                                                       Order = 6,
                                                                       DefaultValue = string.Empty,
                                                                       Type = EParamType.eString,
                                                                       EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                                                   })
                                                           },
                                                           new ParamType
                                                           {
                                                               Name = "bResetVariableContent",
                                                               Order = 7,
                                                               DefaultValue = "true",
                                                               Type = EParamType.eBool
                                                           })
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Played,
                                                            Image = 0,
                                                            OutMapping = "gseStatePlayed"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_DTMF_key_pressed,
                                                            Image = 4,
                                                            OutMapping = "gseStateDTMFKeyPressed",
                                                            UnlockedParamName = "bUseDTMFMask"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Invalid_Parameter,
                                                            Image = 29,
                                                            OutMapping = "gseStateFailed"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // SayTime mirrors SayDate. It has szTime (eTime) at 1 and bSaySeconds 2 (default
            // "false"), followed by the DTMF subtree 3–7, with no eighth parameter. Its four exits
            // match SayDate's exactly: Played, DTMF key pressed, Invalid Parameter
            // ("gseStateFailed", Image 29) and Disconnected.
            blockTypes.Add(blockType);


            // Define block for hold
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdHold,
                            Name = Resources.IDS_BLOCK_gseHold_Name,
                            Desc = Resources.IDS_BLOCK_gseHold_DESC,
                            InternalName = "gseHold",
                            FunctionName = "gseHoldEx",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "szSound",
                                                       Order = 1,
                                                       DefaultValue = "=IpPbx.GetPlaySystemHoldMusicString()",
                                                       Type = EParamType.eHoldMusicSoundFileName
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_On_Hold,
                                                            Image = 0,
                                                            OutMapping = "gseStateOnHold"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // Hold has a single eHoldMusicSoundFileName parameter named szSound. Its default is
            // the expression text "=IpPbx.GetPlaySystemHoldMusicString()", which the
            // queue-processing block also uses for szWaitMusic. The block has two exits: On Hold
            // ("gseStateOnHold") and Disconnected.
            blockTypes.Add(blockType);

            // Define block for activate
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdActivate,
                            Name = Resources.IDS_BLOCK_gseActivate_Name,
                            Desc = Resources.IDS_BLOCK_gseActivate_DESC,
                            InternalName = "gseActivate",
                            FunctionName = "gseActivate",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = false,
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Activated,
                                                            Image = 0,
                                                            OutMapping = "gseStateActivated"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // Activate declares no parameters, with HasParameters false. Its InternalName and
            // FunctionName are both "gseActivate". It exits through Activated
            // ("gseStateActivated", Image 0) or the flagged Disconnected exit.
            blockTypes.Add(blockType);

            // Define block for Wait for disconnect
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdWaitDisconnect,
                            Name = Resources.IDS_BLOCK_gseWaitForDisconnect_Name,
                            Desc = Resources.IDS_BLOCK_gseWaitForDisconnect_DESC,
                            InternalName = "gseWaitForDisconnect",
                            FunctionName = "gseWaitForDisconnect",
                            HasInput = true,
                            HasDisconnect = false,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "nTimeout",
                                                       Type = EParamType.eInteger,
                                                       Order = 1,
                                                       DefaultValue = "0",
                                                       ValueMin = "0",
                                                       ValueMax = "300"
                                                   }
                                ),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Timeout,
                                                            Image = 24,
                                                            OutMapping = "gseStateTimeout",
                                                            UnlockedParamName = "nTimeout"
                                                        })
                        };
            // WaitForDisconnect has HasDisconnect false, yet its first exit is the flagged
            // Disconnected one. Its Timeout exit names "nTimeout" as its UnlockedParamName. That
            // is a plain integer parameter, not a category as in the other unlock links. nTimeout
            // defaults to "0" within "0" to "300".
            blockTypes.Add(blockType);

            // Define block for run action
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdRunAction,
                            Name = Resources.IDS_BLOCK_RunEditorAction_Name,
                            Desc = Resources.IDS_BLOCK_RunEditorAction_DESC,
                            InternalName = "RunEditorAction",
                            FunctionName = "gseRunEditorAction",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "szName",
                                                       Order = 1,
                                                       DefaultValue = string.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "nParamCount",
                                                       Order = 2,
                                                       DefaultValue = "0",
                                                       Type = EParamType.eInteger
                                                   }
                                ),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Default,
                                                            Image = 0,
                                                            OutMapping = "gseStateExecuted"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_1,
                                                            Optional = true,
                                                            Image = 6,
                                                            OutMapping = "gseStateKey1"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_2,
                                                            Optional = true,
                                                            Image = 7,
                                                            OutMapping = "gseStateKey2"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_3,
                                                            Optional = true,
                                                            Image = 8,
                                                            OutMapping = "gseStateKey3"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_4,
                                                            Optional = true,
                                                            Image = 9,
                                                            OutMapping = "gseStateKey4"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_5,
                                                            Optional = true,
                                                            Image = 10,
                                                            OutMapping = "gseStateKey5"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_6,
                                                            Optional = true,
                                                            Image = 11,
                                                            OutMapping = "gseStateKey6"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_7,
                                                            Optional = true,
                                                            Image = 12,
                                                            OutMapping = "gseStateKey7"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_8,
                                                            Optional = true,
                                                            Image = 13,
                                                            OutMapping = "gseStateKey8"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Return_code_9,
                                                            Optional = true,
                                                            Image = 14,
                                                            OutMapping = "gseStateKey9"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // RunEditorAction takes szName (untyped) and nParamCount (eInteger, default "0"). Its
            // Default exit maps to "gseStateExecuted", not "gseStateKey0" as in InsertScript.
            // Return codes 1 to 9 reuse InsertScript's states and Images 6 to 14, but here they
            // are marked Optional. Disconnected closes the list.
            blockTypes.Add(blockType);

            // Define block for creating call queues
            blockType = new BlockType
            {
                Type = EBlockType.eBlockIdCallQueueCreate,
                Name = Resources.IDS_BLOCK_CreateQueue_Name,
                Desc = Resources.IDS_BLOCK_CreateQueue_DESC,
                InternalName = "CreateQueue",
                FunctionName = "gseQueue_CreateQueue",
                HasInput = true,
                HasDisconnect = true,
                HasParameters = true,
                ParamList = new Params(new ParamType
                {
                    Name = "QueueIDValue",
                    Order = 1,
                    DefaultValue = String.Empty
                }),
                OutputList = new OutputList(new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Successful,
                    Image = 0,
                    OutMapping = "gseStateCreated"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Queue_already_exists,
                    Image = 34,
                    OutMapping = "gseStateExists"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Failed,
                    Image = 36,
                    OutMapping = "gseStateFailed"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                    Disconnect = true,
                    Image = 3,
                    OutMapping = "gseStateDisconnected"
                })
            };
            // CreateQueue names its single parameter "QueueIDValue", while the other queue blocks
            // use "QueueID". Lookups by parameter name must use the exact spelling for each block.
            // Its exits are Successful ("gseStateCreated"), "Queue already exists"
            // ("gseStateExists", Image 34), Failed ("gseStateFailed", Image 36) and Disconnected.
            blockTypes.Add(blockType);

            // Define block for setting call queue attributes
            blockType = new BlockType
            {
                Type = EBlockType.eBlockIdCallQueueSetAttributes,
                Name = Resources.IDS_BLOCK_SetQueueAttributes_Name,
                Desc = Resources.IDS_BLOCK_SetQueueAttributes_DESC,
                InternalName = "SetQueueAttributes",
                FunctionName = "gseQueue_SetQueueAttributes",
                HasInput = true,
                HasDisconnect = true,
                HasParameters = true,
                ParamList = new Params(new ParamType
                {
                    Name = "QueueID",
                    Order = 1,
                    DefaultValue = String.Empty
                },
                                       new ParamType
                {
                    Name = "szDestination",
                    Order = 2,
                    DefaultValue = String.Empty
                },
                                       new ParamType
                {
                    Name = "nMaxQueueSize",
                    Order = 3,
                    DefaultValue = "30",
                    Type = EParamType.eInteger
                },
                                       new ParamType
                {
                    Name = "nQueueTimeout",
                    Order = 4,
                    DefaultValue = "300",
                    Type = EParamType.eInteger
                },
                                       new ParamType
                {
                    Name = "szWaitMusic",
                    Order = 5,
                    DefaultValue = "*hold*"
                },
                                       new ParamType
                {
                    Name = "szSayPositionPre",
                    Order = 6,
                    DefaultValue = "CQ_SayPositionPre.wav"
                },
                                       new ParamType
                {
                    Name = "szSayPositionPost",
                    Order = 7,
                    DefaultValue = "CQ_SayPositionPost.wav"
                },
                                        new ParamType
                {
                    Name = "nTimeToNextAnnouncement",
                    Order = 10,
                    DefaultValue = "20",
                    Type = EParamType.eInteger
                }),
                OutputList = new OutputList(new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Successful,
                    Image = 0,
                    OutMapping = "gseStateOk"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Failed,
                    Image = 36,
                    OutMapping = "gseStateFailed"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                    Disconnect = true,
                    Image = 3,
                    OutMapping = "gseStateDisconnected"
                })
            };
            // SetQueueAttributes sets no ranges or EmptyAllowed. Its defaults are nMaxQueueSize
            // "30", nQueueTimeout "300", szWaitMusic "*hold*", the two position prompts
            // "CQ_SayPositionPre.wav"/"CQ_SayPositionPost.wav", and nTimeToNextAnnouncement "20".
            // The orders jump from 7 to 10 for that last entry. The processing block at the end of
            // this list repeats the 30/300/20 defaults but adds limits. Exits are Successful
            // ("gseStateOk"), Failed and Disconnected.
            blockTypes.Add(blockType);

            // Define block for getting call queue attributes
            blockType = new BlockType
                        {
                            Type = EBlockType.eBlockIdCallQueueGetAttributes,
                            Name = Resources.IDS_BLOCK_GetQueueAttributes_Name,
                            Desc = Resources.IDS_BLOCK_GetQueueAttributes_DESC,
                            InternalName = "GetQueueAttributes",
                            FunctionName = "gseQueue_GetQueueAttributesEx",
                            HasInput = true,
                            HasDisconnect = true,
                            HasParameters = true,
                            ParamList = new Params(new ParamType
                                                   {
                                                       Name = "QueueID",
                                                       Order = 1,
                                                       DefaultValue = String.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetDestination",
                                                       Order = 2,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szDestination",
                                                       Order = 3,
                                                       DefaultValue = String.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetAktQueueSize",
                                                       Order = 4,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "nAktQueueSize",
                                                       Order = 5,
                                                       DefaultValue = String.Empty,
                                                       Type = EParamType.eInteger
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetMaxQueueSize",
                                                       Order = 6,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "nMaxQueueSize",
                                                       Order = 7,
                                                       DefaultValue = String.Empty,
                                                       Type = EParamType.eInteger
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetQueueTimeout",
                                                       Order = 8,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "nQueueTimeout",
                                                       Order = 9,
                                                       DefaultValue = String.Empty,
                                                       Type = EParamType.eInteger
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetWaitMusic",
                                                       Order = 10,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szWaitMusic",
                                                       Order = 11,
                                                       DefaultValue = String.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetSayPositionPre",
                                                       Order = 12,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szSayPositionPre",
                                                       Order = 13,
                                                       DefaultValue = String.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetSayPositionPost",
                                                       Order = 14,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szSayPositionPost",
                                                       Order = 15,
                                                       DefaultValue = String.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetSayRemainingTimePre",
                                                       Order = 16,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szSayRemainingTimePre",
                                                       Order = 17,
                                                       DefaultValue = String.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetSayRemainingTimePost",
                                                       Order = 18,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "szSayRemainingTimePost",
                                                       Order = 19,
                                                       DefaultValue = String.Empty
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetTimeToNextAnnouncement",
                                                       Order = 20,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "nTimeToNextAnnouncement",
                                                       Order = 21,
                                                       DefaultValue = String.Empty,
                                                       Type = EParamType.eInteger
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "bGetAverageCallTime",
                                                       Order = 22,
                                                       DefaultValue = "false",
                                                       Type = EParamType.eBool
                                                   },
                                                   new ParamType
                                                   {
                                                       Name = "nAverageCallTime",
                                                       Order = 23,
                                                       DefaultValue = String.Empty,
                                                       Type = EParamType.eInteger
                                                   }),
                            OutputList = new OutputList(new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Successful,
                                                            Image = 0,
                                                            OutMapping = "gseStateOk"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Failed,
                                                            Image = 36,
                                                            OutMapping = "gseStateFailed"
                                                        },
                                                        new Output
                                                        {
                                                            Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                                                            Disconnect = true,
                                                            Image = 3,
                                                            OutMapping = "gseStateDisconnected"
                                                        })
                        };
            // GetQueueAttributes follows QueueID (Order 1) with eleven flag/value pairs. Each flag
            // has an even Order 2k and defaults to "false", and its value follows at 2k+1. For
            // example, bGetQueueTimeout is 8 and nQueueTimeout is 9, and bGetAverageCallTime is 22
            // and nAverageCallTime is 23, giving orders 1 to 23 with no gaps. The eInteger value
            // entries default to an empty string, not "0". A new attribute pair should continue at
            // 24 and 25.
            blockTypes.Add(blockType);

            // Define block for deleting call queues
            blockType = new BlockType
            {
                Type = EBlockType.eBlockIdCallQueueDelete,
                Name = Resources.IDS_BLOCK_DeleteQueue_Name,
                Desc = Resources.IDS_BLOCK_DeleteQueue_DESC,
                InternalName = "DeleteQueue",
                FunctionName = "gseQueue_DeleteQueue",
                HasInput = true,
                HasDisconnect = true,
                HasParameters = true,
                ParamList = new Params(new ParamType
                {
                    Name = "QueueID",
                    Order = 1,
                    DefaultValue = String.Empty
                }),
                OutputList = new OutputList(new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Successful,
                    Image = 0,
                    OutMapping = "gseStateOk"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Failed,
                    Image = 36,
                    OutMapping = "gseStateFailed"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                    Disconnect = true,
                    Image = 3,
                    OutMapping = "gseStateDisconnected"
                })
            };
            // DeleteQueue takes only QueueID (untyped, empty default). Its three exits are
            // Successful ("gseStateOk", Image 0), Failed ("gseStateFailed", Image 36) and
            // Disconnected, the same set as SetQueueAttributes and GetQueueAttributes.
            blockTypes.Add(blockType);

            // Define block for processing a call by a call queue
            blockType = new BlockType
            {
                Type = EBlockType.eBlockIdCallQueueProcessCall,
                Name = Resources.IDS_BLOCK_ProcessCallByQueue_Name,
                Desc = Resources.IDS_BLOCK_ProcessCallByQueue_DESC,
                InternalName = "CallQueue",
                FunctionName = "gseQueue_ProcessCallByQueue",
                HasInput = true,
                HasDisconnect = true,
                HasParameters = true,
                ParamList = new Params(new ParamType
                                       {
                                           Name = "QueueID",
                                           Order = 1,
                                           Type = EParamType.eString,
                                           DefaultValue = String.Empty,
                                           EmptyAllowed = EParamEmptyAllowed.NeverAllowed
                                       },
                                       new ParamType
                                       {
                                           Name = "szDestination",
                                           Order = 2,
                                           Type = EParamType.eDialString,
                                           DefaultValue = String.Empty,
                                           EmptyAllowed = EParamEmptyAllowed.NeverAllowed
                                       },
                                       new ParamType
                                       {
                                           Name = "nMaxQueueSize",
                                           Order = 3,
                                           Type = EParamType.eInteger,
                                           ValueMin = "1",
                                           ValueMax = "100",
                                           DefaultValue = "30",
                                           EmptyAllowed = EParamEmptyAllowed.NeverAllowed
                                       },
                                       new ParamType
                                       {
                                           Name = "nQueueTimeout",
                                           Order = 4,
                                           Type = EParamType.eInteger,
                                           DefaultValue = "300",
                                           ValueMin = "1",
                                           ValueMax = "900"
                                       },
                                       new ParamType
                                       {
                                           Name = "szWaitMusic",
                                           Order = 5,
                                           Type = EParamType.eHoldMusicSoundFileName,
                                           DefaultValue = "=IpPbx.GetPlaySystemHoldMusicString()",
                                           EmptyAllowed = EParamEmptyAllowed.NeverAllowed
                                       },
                                       new ParamCategory
                                       {
                                           Name = "bPlayAnnouncements",
                                           Order = 6,
                                           Type = EParamType.eBool,
                                           DefaultEnabled = true,
                                           Params = new Params(
                                               new ParamType
                                               {
                                                   Name = "szSayPositionPre",
                                                   Order = 7,
                                                   Type = EParamType.eAnnouncementSoundFileName,
                                                   DefaultValue = "CQ_SayPositionPre.wav",
                                                   EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                               },
                                               new ParamType
                                               {
                                                   Name = "szSayPositionPost",
                                                   Order = 8,
                                                   Type = EParamType.eAnnouncementSoundFileName,
                                                   DefaultValue = "CQ_SayPositionPost.wav",
                                                   EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                               },
                                               new ParamType
                                               {
                                                   Name = "nTimeToNextAnnouncement",
                                                   Order = 9,
                                                   Type = EParamType.eInteger,
                                                   ValueMin = "5",
                                                   ValueMax = "60",
                                                   DefaultValue = "20",
                                                   EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
                                               })
                                       })
                                       ,
                OutputList = new OutputList(new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Proceeded,
                    Image = 0,
                    OutMapping = "gseStateConnected"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Failed,
                    Image = 36,
                    OutMapping = "gseStateFailed"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Exceeded,
                    Image = 35,
                    OutMapping = "gseStateSizeExceeded"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Destination_unreachable,
                    Image = 38,
                    OutMapping = "gseStateDestinationUnreachable"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Queue_timeout,
                    Image = 37,
                    OutMapping = "gseStateQueueTimeout"
                },
                                            new Output
                {
                    Caption = Resources.IDS_OUTPUT_CAPTION_Disconnected,
                    Disconnect = true,
                    Image = 3,
                    OutMapping = "gseStateDisconnected"
                })
            };
            // ProcessCallByQueue (InternalName "CallQueue") is the only queue block that sets
            // EmptyAllowed.NeverAllowed on QueueID, szDestination, nMaxQueueSize and szWaitMusic.
            // It also adds ranges: nMaxQueueSize "1" to "100" (default 30), nQueueTimeout "1" to
            // "900" (default 300), and nTimeToNextAnnouncement "5" to "60" (default 20). The
            // announcement entries sit in the bPlayAnnouncements category, which starts enabled.
            // Its exits use Images 35, 38 and 37 for the Exceeded, Destination unreachable and
            // Queue timeout states, and Proceeded maps to "gseStateConnected".
            blockTypes.Add(blockType);

            // The collection is returned after all 35 Add calls have run, in the order defined
            // above.
            return blockTypes;
        }
    }
}
