/*
 * Holds four pairs of AES key and IV strings: a general pair plus pairs suffixed Url, Cam and
 * Vmix. Every property starts as an empty string.
 */
namespace ralrero.common.Configs
{
    public class AesEncryptDecryptConfigs
    {
        public string AES_Key { get; set; } = string.Empty;
        public string AES_IV { get; set; } = string.Empty;
        public string AES_Key_Url { get; set; } = string.Empty;
        public string AES_IV_Url { get; set; } = string.Empty;
        public string AES_Key_Cam { get; set; } = string.Empty;
        public string AES_IV_Cam { get; set; } = string.Empty;

        public string AES_Key_Vmix { get; set; } = string.Empty;
        public string AES_IV_Vmix { get; set; } = string.Empty;
    }
}
