namespace DataClass.EncryptStr
{
    /// <summary>
    /// DES加密解密（MyModule的DES，密钥同时作为向量）
    /// </summary>
    public static class EncryptStr
    {
        public static string Encrypt(string str)
        {
            return new MyModule().Encrypt(str);
        }

        /// <param name="key">4个字符的密钥</param>
        public static string Encrypt(string str, string key)
        {
            return new MyModule().Encrypt(str, key);
        }

        public static string Decrypt(string str)
        {
            return new MyModule().Decrypt(str);
        }
    }
}
