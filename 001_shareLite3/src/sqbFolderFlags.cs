namespace shareLite3{
/// <summary>
/// Folder options, numbered as the 1-based flag numbers the caller keeps per folder.
/// </summary>
public enum sqbFolderFlags
{
   sqbffDoNotInform = 5,
   sqbffDeleteCompletely = 7,
   sqbfbUpdateFileAs = 9,
   sqbffDoNotDelete = 11,
   sqbffIgnoreReminders = 17,
   sqbffDoNotMarkUnread = 18
}
}
