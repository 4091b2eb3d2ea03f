/// <summary>
/// Two-member enumeration: Yes is 0 and No is 1, so a default value is Yes.
/// </summary>
public enum enumDisplayBuySell
{
    Yes,
    No
}
