/*
 * Holds static settings shared by the whole process, plus extension helpers that turn skill,
 * language and agent collections into ID lists, render HTML to plain text and copy comment
 * entities into plain Struct_Comment values. Every ID helper returns null, not an empty list, when
 * its input is null or empty, so callers must check for null. The comment helpers never throw and
 * return an empty or partial list on failure.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Tickets
{
    using System.Linq;
    
    public static class Settings
    {
        /// <summary>
        /// Prefix placed before a ticket's number in Ticket.TicketID and used as the regular
        /// expression that finds ticket IDs in text.
        /// </summary>
        public static string TicketTAG { get; set; }
        public static int PreviewSize { get; set; } = 80;
    }

    public static class Helper
    {
        /// <summary>
        /// Public, writable static field with a default of 100, shared by all callers.
        /// </summary>
        public static int MaxLoadValues = 100;

        /// <summary>
        /// Keeps enumeration order and duplicates, so skills with IDs 3, 3 and 5 give [3, 3, 5].
        /// </summary>
        public static List<int> ToIDList(this IEnumerable<VellaTo.GeneralDefinitions.Struct_Skill> skills)
        {
            if (skills != null && skills.Any())
            {
                List<int> list = new();
                foreach (var item in skills)
                {
                    list.Add(item.ID);
                }

                return list;
            }
            else
            {
                return null;
            }
        }

        public static List<int> ToIDList(this IEnumerable<VellaTo.GeneralDefinitions.Struct_Language> languages)
        {
            if (languages != null && languages.Any())
            {
                List<int> list = new List<int>();
                foreach (var item in languages)
                {
                    list.Add(item.ID);
                }

                return list;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Agent IDs become strings through ToString, e.g. ID 42 becomes "42".
        /// </summary>
        internal static List<string> ToIDStringList(this IEnumerable<VellaTo.GeneralDefinitions.Struct_Agent> agents)
        {
            if (agents != null && agents.Any())
            {
                List<string> list = new List<string>();
                foreach (var item in agents)
                {
                    list.Add(item.ID.ToString());
                }

                return list;
            }
            else
            {
                return null;
            }
        }

        internal static List<string> ToIDStringList(this IEnumerable<long> agents)
        {
            if (agents != null && agents.Any())
            {
                List<string> list = new List<string>();
                foreach (var item in agents)
                {
                    list.Add(item.ToString());
                }

                return list;
            }
            else
            {
                return null;
            }
        }

        public static List<long> ToIDList(this IEnumerable<VellaTo.GeneralDefinitions.Struct_Agent> agents)
        {
            if (agents != null && agents.Any())
            {
                List<long> list = new List<long>();
                foreach (var item in agents)
                {
                    list.Add(item.ID);
                }

                return list;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Emptiness is tested on the KeyedList itself, while the IDs are read from its Values.
        /// </summary>
        public static List<long> ToIDList(this VellaTo.KeyedList<VellaTo.GeneralDefinitions.Struct_Agent> agents)
        {
            if (agents != null && agents.Any())
            {
                List<long> list = new List<long>();
                foreach (var item in agents.Values)
                {
                    list.Add(item.ID);
                }

                return list;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Renders the HTML with the DevExpress document server, which the using statement
        /// disposes, and returns its text trimmed. The Replace target is the four literal
        /// characters backslash, r, backslash, n, not a real line break, so real line breaks stay
        /// in the text.
        /// </summary>
        internal static string GetPlainText(string HTML)
        {
            using var Render = new DevExpress.XtraRichEdit.RichEditDocumentServer();
            Render.HtmlText = HTML;
            return Render.Text.Replace("\\r\\n", "").Trim();
        }

        /// <summary>
        /// Copies five fields into new Struct_Comment objects, leaving out ID and the chat link. A
        /// null list makes foreach throw, and the empty catch turns that into an empty result.
        /// </summary>
        public static List<VellaTo.Struct_Comment> GetCommentsList(List<ChatComment> Comments)
        {
            var Result = new List<VellaTo.Struct_Comment>();
            try
            {
                foreach (var item in Comments)
                {
                    Result.Add(new VellaTo.Struct_Comment()
                    {
                        AgentName = item.AgentName,
                        Comment = item.Comment,
                        CommentDate = item.CommentDate,
                        Length = item.Length,
                        Start = item.Start
                    });
                }
            }
            catch { }
            return Result;
        }

        /// <summary>
        /// Same copy for email comments, with the same swallowed errors on null or failing input.
        /// </summary>
        public static List<VellaTo.Struct_Comment> GetCommentsList(List<EMailComment> Comments)
        {
            var Result = new List<VellaTo.Struct_Comment>();
            try
            {
                foreach (var item in Comments)
                {
                    Result.Add(new VellaTo.Struct_Comment()
                    {
                        AgentName = item.AgentName,
                        Comment = item.Comment,
                        CommentDate = item.CommentDate,
                        Length = item.Length,
                        Start = item.Start
                    });
                }
            }
            catch { }
            return Result;
        }
    }
}
