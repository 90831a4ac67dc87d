namespace ralrero.client.Enums
{
    /// <summary>
    /// Rodzaj operacji na zasobie, przy której wystąpił błąd
    /// </summary>
    public enum ResourceOperationType
    {
        AddResource,
        GetResource
    }
}
