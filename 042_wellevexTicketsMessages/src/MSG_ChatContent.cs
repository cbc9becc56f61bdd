/*
 * Carries a Chat over protobuf, sending its data and comments as separate members 2 and 3 and
 * rebuilding them on the Chat after receipt. Before serialization one hook copies Chat.ChatData
 * and the chat's comments into the private lists. After deserialization the other hook turns each
 * Struct_Comment back into a ChatComment and attaches the data list to Chat. When Chat is null,
 * both hooks leave everything untouched.
 */
using wellevex.Messaging;
using VellaTo;
using ProtoBuf;
using System.Collections.Generic;

namespace wellevex.Tickets.Messages
{
    [ProtoContract]
    public class MSG_ChatContent : MessageBase
    {
        [ProtoMember(1)]
        public Chat Chat { get; set; }

        [ProtoMember(2)]
        private List<ChatData> ChatData { get; set; } = new List<ChatData>();

        [ProtoMember(3)]
        private List<Struct_Comment> ChatComments { get; set; } = new List<Struct_Comment>();

        public MSG_ChatContent() : base()
        {
            this.ChatData = new List<Tickets.ChatData>();
            ChatComments = new List<Struct_Comment>();
        }

        [ProtoAfterDeserialization]
        void createFullChatData()
        {
            if (this.Chat != null)
            {
                if (this.Chat.ChatComments == null)
                {
                    this.Chat.ChatComments = new List<ChatComment>();
                }
                foreach (var c in ChatComments)
                {
                    this.Chat.ChatComments.Add(new ChatComment()
                    {
                        AgentName = c.AgentName,
                        Comment = c.Comment,
                        CommentDate = c.CommentDate,
                    });
                }
                // Chat gets the same list instance as member 2, not a copy.
                this.Chat.ChatData = this.ChatData;
            }
        }


        /// <summary>
        /// Runs before serialization and copies Chat's data and comments into members 2 and 3.
        /// The comment list is rebuilt from Chat's comments on each call.
        /// </summary>
        [ProtoBeforeSerialization]
        private void setDataAndComments()
        {
            if (this.Chat != null)
            {
                this.ChatData = this.Chat.ChatData;

                ChatComments.Clear();
                if (this.Chat.ChatComments != null)
                {
                    foreach (var c in this.Chat.ChatComments)
                    {
                        ChatComments.Add(c);
                    }
                }
            }
        }

    }
}
