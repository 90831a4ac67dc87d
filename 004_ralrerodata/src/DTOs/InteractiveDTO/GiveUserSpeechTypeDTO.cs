using ralrero.data.Models;
using ralrero.data.Services;
using System;

namespace ralrero.data.DTOs.InteractiveDTO
{
    /// <summary>
    /// Type of adding user speech
    /// </summary>
    public enum GiveUserSpeechTypeDTO
    {
        /// <summary>
        /// From guest list
        /// </summary>
        FromGuestList = 0,

        /// <summary>
        /// From request list (<see cref="DiscussAsk"/>)
        /// </summary>
        FromRequestList = 1,

        /// <summary>
        /// unknown
        /// </summary>
        Unknown = 99
    }
}
