/*
 * Password encryption for data source passwords: the same text always gives the same stored value.
 */
namespace Melvevan.Libraries.VelviTia.Encryption
{
    public static class SOLVEREXSecurity
    {
        public static string EncryptPassword(string sPassword) => Utils.Encrypt(sPassword);
    }
}
