namespace wellevex.Tickets
{
  /// <summary>
  /// Options for Ticket states:
  /// Incomming -> Ticket exists in DB but is not processed yet -> will not be show's in actions bar
  /// Draft -> AutoSave version of an email -> shos's also in the Actions bar
  /// Review -> AutoSave version of an email -> shos's also in the Actions bar with some comments from someone
  /// Park -> using temp a call or a chat
  /// WaitForAnswere -> email is sent but an answere is expected -> shos's also in the Actions bar but in a particular status
  /// Processed -> final ticket status.
  /// </summary>
  public enum WorkingState
  {
    /// <summary>
    /// Values are fixed integers; the snapshot maps ticket state as an int column, so renumbering
    /// would change the meaning of stored rows.
    /// </summary>
    Incoming = 0,
    Draft = 1,
    Park = 2,  
    Review = 3,
    WaitForAnswere = 4,
    Processed = 5,
    // The names the server, the clients and the find messages use for the same states.
    Unknown = -1,
    Arrived = Incoming,
    Drafted = Draft,
    Parked = Park,
    Reviewed = Review,
    ReadyToSend = Processed,
    Closed = Processed
  }
}
