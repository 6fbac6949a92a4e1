/*
 * Supplies a fixed two-string array through a read-only property.
 */
namespace DevExpress.UserSkins
{
    public class AlroRia
    {
        public AlroRia()
        {
        }

        public string[] SkinInfo1
        {
            get
            {
                // Built fresh on each read, so changes made by a caller never persist.
                return new[]
                {
                    "Bravotro",
                    "bravotro."
                };
            }
        }
    }
}
