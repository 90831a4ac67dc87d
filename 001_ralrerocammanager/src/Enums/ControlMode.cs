namespace ralrero.cammanager.Enums
{
    /// <summary>
    /// Tryb sterowania kamerami: automatyczny (za mówcą) lub ręczny
    /// </summary>
    public enum ControlMode
    {
        Automatic,
        Manual
    }
}
