namespace ralreRo.WebSocketClient.Enums
{
    /// <summary>
    /// Values are read as numbers from the third field of "api_dlistchanged"; changing one breaks
    /// matching with the server.
    /// </summary>
    public enum DiscussState
    {
        UserIsInRequestList = 0x1, //dodanie u¿ytkownika do listy dyskusji - 
        UserMicOn = 0x2, //w³¹czenie mikrofonu u¿ytkownikowi - msg16
        UserMicOnDirectly = 3, //w³¹czenie mikrofonu podniesieniem przycisku ZG£ OS

        UserRemoveFormRequestList = 0x4, //usunienie u¿ytkonika z kolejki - msg14
        UserMicOff = 0x5,
    }

}
