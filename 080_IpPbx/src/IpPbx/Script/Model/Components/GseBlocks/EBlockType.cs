using System.Xml.Serialization;

namespace IpPbx.Script.Model.Components.GseBlocks
{
    /// <summary>
    /// A list of block types to make it type save
    /// everything must have not more than 35 Parameters as Port ids from 0..100 are left for child connections
    /// which are free for use - 35 Parameters allow to have 65 free child connections (not bad)
    /// </summary>
    public enum EBlockType
    {

        #region Block type conditional

        /// <summary>
        /// Block type starting of script. Must be used defined on top of the script
        /// It must not be used by user module elsewhere
        /// </summary>
        [XmlEnum]
        eBlockIdStart = 0,

        /// <summary>
        /// Block type end of script. Must be user defined at the bottom of the script.
        /// It must not be used by user module elsewhere
        /// </summary>
        [XmlEnum]
        eBlockIdEnd = 1,

        /// <summary>
        /// Block type skip. No further blocks can be connected
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdSkip = 2,
        /// <summary>
        /// Block type situation.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdSituation = 3,

        /// <summary>
        /// Block type terminate.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdTerminate = 4,

        /// <summary>
        /// Block type connect.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdConnect = 5,

        /// <summary>
        /// Block type play.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdPlay = 6,

        /// <summary>
        /// Block type record.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdRecord = 7,

        /// <summary>
        /// Block type send.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdSend = 8,

        /// <summary>
        /// Block type follow.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdFollow = 9,

        /// <summary>
        /// Block type voice.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdVoice = 10,

        /// <summary>
        /// Block type remote.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdRemote = 11,

        /// <summary>
        /// Block type digit.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdDtmf = 12,

        /// <summary>
        /// Block type calls.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdCalls = 13,

        /// <summary>
        /// Block type times.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdTimes = 14,

        /// <summary>
        /// Block type days.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdDays = 15,

        /// <summary>
        /// Block type disconnect.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdDisconnect = 16,

        /// <summary>
        /// Block type connect loop.
        /// It belongs to the category conditional. 
        /// </summary>
        [XmlEnum]
        eBlockIdConnectLoop = 17,
        #endregion

        #region Block type assemblage

        /// <summary>
        /// Block type insert script.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdInsertScript = 18,

        /// <summary>
        /// Block type digit analysis.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdDtmfString = 19,

        /// <summary>
        /// Block type set variable.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdSetVar = 20,

        /// <summary>
        /// Block type compare variable.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdCompare = 21,

        /// <summary>
        /// Block type multi sound variable.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdMultiSound = 22,

        /// <summary>
        /// Block type say number variable.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdSayNumber = 23,

        /// <summary>
        /// Block type say date variable.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdSayDate = 24,

        /// <summary>
        /// Block type say time variable.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdSayTime = 25,

        /// <summary>
        /// Block type Imap4 Connect Server.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdImap4ConnectServer = 26,

        /// <summary>
        /// Block type Imap4 Get Mails.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdImap4GetMails = 27,

        /// <summary>
        /// Block type Imap4 Seek Mail.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdImap4SeekMail = 28,

        /// <summary>
        /// Block type Imap4 Is First.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdImap4IsFirst = 29,

        /// <summary>
        /// Block type Imap4 Is Last.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdImap4IsLast = 30,

        /// <summary>
        /// Block type Imap4 Save Voice Message.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdImap4SaveVoice = 31,

        /// <summary>
        /// Block type Imap4 Delete Mails.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdImap4DeleteMail = 32,

        /// <summary>
        /// Block type Imap4 Get Mail Attributes.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdImap4GetMailAttributes = 33,

        /// <summary>
        /// Block type Imap4 Set Mail Attributes.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdImap4SetMailAttributes = 34,

        /// <summary>
        /// Block type Hold.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdHold = 35,

        /// <summary>
        /// Block type Activate.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdActivate = 36,

        /// <summary>
        /// Block type WaitDisconnect.
        /// It belongs to the category assemblage. 
        /// </summary>
        [XmlEnum]
        eBlockIdWaitDisconnect = 37,

        #endregion

        #region Feature specific

        /// <summary>
        /// Block type GetIMAP4 Mail content
        /// </summary>
        [XmlEnum]
        eBlockIdImap4GetMail = 38,

        /// <summary>
        /// Block type run action
        /// </summary>
        [XmlEnum]
        eBlockIdRunAction = 39,

        /// <summary>
        /// Block type say text
        /// </summary>
        [XmlEnum]
        eBlockIdSayText = 40,

        /// <summary>
        /// Block type CallQueueCreate
        /// </summary>
        [XmlEnum]
        eBlockIdCallQueueCreate = 41,

        /// <summary>
        /// Block type CallQueueSetAttributes
        /// </summary>
        [XmlEnum]
        eBlockIdCallQueueSetAttributes = 42,

        /// <summary>
        /// Block type CallQueueGetAttributes
        /// </summary>
        [XmlEnum]
        eBlockIdCallQueueGetAttributes = 43,

        /// <summary>
        /// Block type CallQueueDelete
        /// </summary>
        [XmlEnum]
        eBlockIdCallQueueDelete = 44,

        /// <summary>
        /// Block type CallQueueProcessCall
        /// </summary>
        [XmlEnum]
        eBlockIdCallQueueProcessCall = 45,

        /// <summary>
        /// Upper bound, one past the last real block type; values below it are valid types.
        /// </summary>
        [XmlEnum]
        eBlockIdMax = 46,

        /// <summary>
        /// Marks an unrecognised block type; negative so it lies outside 0 up to eBlockIdMax.
        /// </summary>
        [XmlEnum]
        eBlockIdUnknown = -1,

        #endregion
    }
}
