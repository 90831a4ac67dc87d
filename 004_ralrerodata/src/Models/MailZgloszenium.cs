/*
 * Every member except Id is nullable. IdParent, IdKlienta, IdTematu, IdAutoraOdpowiedzi and
 * IdKategorii are plain integers with no navigation properties beside them.
 */
using System;

namespace ralrero.data.Models;

public class MailZgloszenium
{
    public int Id { get; set; }

    public string? Temat { get; set; }

    public string? Tresc { get; set; }

    public DateTime? Czas { get; set; }

    public int? Status { get; set; }

    public int? IdParent { get; set; }

    public int? IdKlienta { get; set; }

    public int? IdTematu { get; set; }

    public string? Token { get; set; }

    public int? IdAutoraOdpowiedzi { get; set; }

    public int? IdKategorii { get; set; }
}
