/*
 * Holds an immutable description of an Outlook folder: its entry id, its store's entry id, the
 * item type it holds and its path from the root, all set once by the constructor.
 */
namespace IpPbxOutlookAddin
{
  using Microsoft.Office.Interop.Outlook;

  /// <remarks>For details, see "https://msdn.microsoft.com/en-us/library/microsoft.office.interop.outlook.folders_members.aspx".</remarks>
  public class OutlookFolderWrapper
  {
    public string EntryIdFolder { get; }

    public string EntryIdStore { get; }
    
    public OlItemType ContentType { get; }

    public string PathFromRoot { get; }

    public bool IsContactFolder
    {
      // A folder counts as a contact folder only when its content type is contact items.
      get { return this.ContentType == OlItemType.olContactItem; }
    }

    public OutlookFolderWrapper(string entryIdFolder, string entryIdStore, OlItemType itemType, string pathFromRoot)
    {
      EntryIdFolder = entryIdFolder;
      EntryIdStore = entryIdStore;
      ContentType = itemType;
      PathFromRoot = pathFromRoot;
    }
  }
}
