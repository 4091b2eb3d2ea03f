/// <summary>
/// Two-member enumeration: Previous is 0, so an unset value is Previous.
/// </summary>
public enum enumMode
{
    Previous,
    Between
}
