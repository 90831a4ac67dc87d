/*
 * Pairs a Punkty entity with the name of its session.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.SessionDTO
{
    public class PointsWithSessionNameDTO
    {
        public Punkty point { get; set; }
        public string? session_name { get; set; }
    }
}
