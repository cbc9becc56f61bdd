' Each overload here forwards to the seven-parameter MinUniqueTransferred(timeStamp, agent,
' conversationType, skill, language, lower, upper) and returns its result unchanged, so callers
' can pass only the filters they care about. The caller's arguments keep their canonical
' positions, and each omitted one is filled with a default. An omitted time stamp, agent, skill or
' language becomes a typed Nothing, and an omitted conversation type becomes
' ConversationType.Undefined. An omitted lower bound becomes 0 and an omitted upper bound
' Integer.MaxValue. The overloads fall into three runs: no bounds, an upper bound only, and both
' bounds. None of them reads or writes a field, so call order never matters.
Imports System.Xml.Serialization
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf
Imports VellaTo.eMailHelpers
Imports System.Linq.Expressions
Imports RentaRen
Imports System.Net.Mail
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports MimeKit
Imports MimeKit.Text
Imports MailKit.Search
Imports DataDynamicsReportViewerLibrary
Imports MimeKit.Cryptography
Imports System.Drawing
Imports VellaTo.CallListHelper
Imports DevExpress.CodeParser
Imports System.Security.Policy
Imports DevExpress.Utils.Filtering.Internal
Imports System.Windows.Forms
Imports VellaTo.eMailHelpers.CalendarInviteData
Partial Public Class RealtimeAgentStatistics

#Region "Properties"


#Region "UniqueTransfers"
    ''' <summary>
    ''' Overloads from here through the language-only form take no bound, so each forwards lower = 0
    ''' and upper = Integer.MaxValue. This one omits the skill: CType(Nothing, Struct_Skill) fills
    ''' the fourth slot, and the caller's language still lands in the fifth.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniqueTransferred(timeStamp, agent, conversationType, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Trace: MinUniqueTransferred(ts, ct, sk) forwards (ts, Nothing, ct, sk, Nothing, 0,
    ''' Integer.MaxValue). The agent and language slots get typed Nothing values, exactly as if the
    ''' caller had passed those values explicitly.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This forwards the same arguments as the previous overload whenever the language given is the
    ''' typed Nothing, because that is the value the previous form puts in the same slot.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The agent and skill slots are both defaulted. The CType wrappers give each Nothing a static
    ''' type, so the call binds to the full signature by parameter type instead of leaving the
    ''' compiler an untyped Nothing to match.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' An omitted conversation type is sent as ConversationType.Undefined rather than Nothing, so
    ''' the full overload cannot tell an explicit Undefined from an omitted one.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here the time stamp is defaulted too, and CType(Nothing, TimeStamp) goes first.
    ''' MinUniqueTransferred(a, ct) forwards (Nothing, a, ct, Nothing, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Struct_Skill and Struct_Language are different parameter types, so this overload and the
    ''' next are told apart only by the static type of the second argument.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This has the same two-argument shape as the agent-and-skill form. A call whose second
    ''' argument is a bare Nothing matches both forms, and the conversation-type one as well, which
    ''' can leave the compiler without a single best match, so callers need a typed value there.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The gap sits in the middle here, not at the end: ConversationType.Undefined goes between the
    ''' caller's agent and skill, and language follows in its own slot.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Trace: (a, ct, sk) becomes (Nothing, a, ct, sk, Nothing, 0, Integer.MaxValue), so only the
    ''' leading time stamp and trailing language slots are defaulted.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This mirrors the agent, conversation type and skill form, with language in place of skill.
    ''' The skill slot sits between conversation type and language, so the typed Nothing goes there.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter except the time stamp is supplied. This is the closest of the unbounded
    ''' overloads to the full signature: it differs only in the leading Nothing and the fixed 0 and
    ''' Integer.MaxValue bounds.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' With no agent, the call (ct, sk) forwards (Nothing, Nothing, ct, sk, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Conversation type, skill and language come from the caller, and the time stamp and agent are
    ''' defaulted. The bounds are the same wide pair that every overload without an Integer
    ''' parameter forwards.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only skill and language are given, so three leading slots are defaulted: two typed Nothing
    ''' values with ConversationType.Undefined between them.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The single-filter forms start here. MinUniqueTransferred(a) forwards (Nothing, a, Undefined,
    ''' Nothing, Nothing, 0, Integer.MaxValue), leaving every other filter at its default.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Called with ConversationType.Undefined, this forwards exactly the same seven arguments as
    ''' the Integer-only overload called with Integer.MaxValue: every filter at its default, with
    ''' bounds 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueTransferred(ByVal skill As Struct_Skill) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueTransferred(ByVal language As Struct_Language) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here through the language-and-upper form, only an upper bound is taken and lower is
    ''' fixed at 0. A call with one Integer binds here, not to a lower bound, so
    ''' MinUniqueTransferred(5) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 5).
    ''' Setting only a lower bound needs the two-Integer form, with Integer.MaxValue passed as
    ''' upper.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    ''' <summary>
    ''' In this run the trailing Integer is always read as upper: (ts, 10) forwards (ts, Nothing,
    ''' Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    ''' <summary>
    ''' The caller's upper is passed through without any comparison to the fixed lower of 0, so a
    ''' negative upper reaches the full overload exactly as given.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    ''' <summary>
    ''' Trace: (ts, a, ct, 7) forwards (ts, a, ct, Nothing, Nothing, 0, 7), so skill and language
    ''' stay at their typed defaults.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    ''' <summary>
    ''' As in the other agent, skill and language forms, Undefined is placed between agent and
    ''' skill, and here the caller's upper follows the fixed lower of 0.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    ''' <summary>
    ''' Trace: (ts, a, ct, sk, 20) forwards (ts, a, ct, sk, Nothing, 0, 20).
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, conversationType, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, conversationType, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    ''' <summary>
    ''' Among the filters only the agent is omitted. With upper = Integer.MaxValue, this forwards
    ''' the same arguments as the unbounded time stamp, conversation type, skill and language
    ''' overload.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, language, 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The time stamp is defaulted from here to the end of the upper-only run, so each of these
    ''' overloads starts its forwarded list with CType(Nothing, TimeStamp).
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    ''' <summary>
    ''' Every argument except the time stamp and lower comes from the caller. With upper =
    ''' Integer.MaxValue, the forwarded list matches the unbounded agent, conversation type, skill
    ''' and language form.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, language, 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal skill As Struct_Skill, language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The single-filter forms with an upper bound: (a, 3) forwards (Nothing, a, Undefined,
    ''' Nothing, Nothing, 0, 3).
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    ''' <summary>
    ''' This ends the upper-only run. Like the others in it, it can only narrow the range from
    ''' above, since lower is always 0.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    ''' <summary>
    ''' Both bounds come from the caller from here to the end of the region. (2, 10) forwards
    ''' (Nothing, Nothing, Undefined, Nothing, Nothing, 2, 10). The pair is passed in order with no
    ''' comparison, so a lower greater than upper reaches the full overload unchanged.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    ''' <summary>
    ''' A call with a TimeStamp followed by two Integers binds here and reads them as lower, then
    ''' upper. (ts, 10), with only one Integer, goes to the upper-only form with lower 0.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    ''' <summary>
    ''' With lower = 0, this forwards the same arguments as the time stamp, agent and upper
    ''' overload, so the two are interchangeable for that case.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    ''' <summary>
    ''' Trace: (ts, a, ct, 1, 4) forwards (ts, a, ct, Nothing, Nothing, 1, 4).
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    ''' <summary>
    ''' With lower = 0, this forwards the same seven arguments as the upper-only overload taking
    ''' time stamp, agent, skill and language.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill is the last filter supplied, so only the language slot is defaulted before the
    ''' caller's lower and upper.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, conversationType, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, agent, conversationType, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except the agent is supplied. With bounds 0 and Integer.MaxValue, this forwards
    ''' exactly what the unbounded time stamp, conversation type, skill and language overload
    ''' forwards.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, language, lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The bounded forms without a time stamp begin here, and each puts CType(Nothing, TimeStamp)
    ''' first.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    ''' <summary>
    ''' This is the most complete form without a time stamp: only the first slot is defaulted, and
    ''' the agent, conversation type, skill, language and both bounds all come from the caller.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    ''' <summary>
    ''' Trace: (ct, sk, lg, 3, 8) forwards (Nothing, Nothing, ct, sk, lg, 3, 8).
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, language, lower, upper)
    End Function
    Public Function MinUniqueTransferred(ByVal skill As Struct_Skill, language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Trace: (a, 5, 9) forwards (Nothing, a, Undefined, Nothing, Nothing, 5, 9), so the two
    ''' Integers after an agent are always read as lower, then upper.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    ''' <summary>
    ''' This is the last overload. Like each one above, it adds no logic of its own, so whatever
    ''' validation or counting happens is decided entirely by the seven-parameter overload it calls.
    ''' </summary>
    Public Function MinUniqueTransferred(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueTransferred(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
#End Region

#End Region

End Class
