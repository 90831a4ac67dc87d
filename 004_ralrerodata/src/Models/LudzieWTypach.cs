namespace ralrero.data.Models;

/// <summary>
/// Tabela łącząca użytkownika z ciałem
/// </summary>
public class LudzieWTypach
{
    /// <summary>
    /// Unikalny identyfikator
    /// </summary>
    public int Id { get; set; }

    /// <summary>
    /// Id użytkownika
    /// </summary>
    public int? Lid { get; set; }

    /// <summary>
    /// Virtual, so EF can load it lazily when proxies are enabled.
    /// </summary>
    public virtual Ludzie? Person { get; set; }

    /// <summary>
    /// Id ciała
    /// </summary>
    public int? Tid { get; set; }

    public virtual LudzieTypy? LudzieTypy { get; set; } = null!;
}
