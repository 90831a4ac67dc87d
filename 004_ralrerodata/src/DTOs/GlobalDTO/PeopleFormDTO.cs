using ralrero.data.Models;

namespace ralrero.data.DTOs.GlobalDTO
{
    public class PeopleFormDTO
    {
        public string? email { get; set; }
        public string? first_name { get; set; }
        public List<int> group_ids { get; set; }
        public string? last_name { get; set; }

        /// <summary>
        /// A new contact from the form.
        /// </summary>
        public Ludzie ToPerson() => ToPerson(new Ludzie { Aktywny = true, CzasDodania = DateTime.Now });

        /// <summary>
        /// The form's names and e-mail written onto the given contact.
        /// </summary>
        public Ludzie ToPerson(Ludzie person)
        {
            person.Imie = first_name;
            person.Nazwisko = last_name;
            person.Email = email;
            return person;
        }
    }
}
