/// <summary>
/// Three-member enumeration numbered 0 to 2: an unset value is Visible.
/// </summary>
public enum enumPermission
{
    Visible,
    Usable,
    Disable
}
