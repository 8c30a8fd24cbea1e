/*
 * Marks an entity carrying settable Login and Password strings.
 */
namespace GalneRia.Entities.Interfaces
{
    public interface UserAccountEntity
    {
        string Login { get; set; }
        string Password { get; set; }
    }
}
