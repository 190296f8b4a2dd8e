/*
 * Lists the seven Windows registry root keys by their standard HKEY names.
 */
namespace Nevron.Editors
{
    public enum RegistryBaseKey
    {
        HKEY_CLASSES_ROOT,
        HKEY_CURRENT_CONFIG,
        HKEY_CURRENT_USER,
        HKEY_DYN_DATA,
        HKEY_LOCAL_MACHINE,
        HKEY_PERFORMANCE_DATA,
        HKEY_USERS
    }
}
