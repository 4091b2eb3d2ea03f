/// <summary>
/// Two-member enumeration: eSet is 0, so a default-initialized value is eSet.
/// </summary>
public enum enumType
{
    eSet,
    eTfex
}
