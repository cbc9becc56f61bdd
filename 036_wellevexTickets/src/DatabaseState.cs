/*
 * Declares three database states: offline, connecting and online.
 */
namespace wellevex.Tickets
{
  enum DatabaseState
  {
    Offline,
    Connecting,
    Online
  }
}
