Namespace ConversationMessaging

End Namespace
