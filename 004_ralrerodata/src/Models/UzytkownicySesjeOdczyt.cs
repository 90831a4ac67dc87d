/*
 * Partial model class pairing required Sid and Uid with two non-nullable timestamps, Czas and
 * LastCzas.
 */
using System;

namespace ralrero.data.Models
{
    public partial class UzytkownicySesjeOdczyt
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public int Uid { get; set; }
        public DateTime Czas { get; set; }
        public DateTime LastCzas { get; set; }
    }
}
