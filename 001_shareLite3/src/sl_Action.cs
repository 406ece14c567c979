namespace shareLite3{
/// <summary>
/// What a reported or received item stands for.
/// </summary>
public enum sl_Action
{
   sl_Insert = 1,
   sl_Update = 2,
   sl_Delete = 3,
   sl_Monitor = 4
}
}
