/*
 * Camera data model with a custom Equals. Only the fields that are filled in on the receiving
 * instance are compared, so its empty fields act as wildcards. KId, Type and Configuration never
 * take part in the comparison. As a result, a.Equals(b) can be true while b.Equals(a) is false,
 * for example when only b has a Username.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace ralrero.client.Models.Settings
{
    public class CameraItemDTO
    {
        public int? KId { get; set; }
        public string IpAddress { get; set; }
        public string? Username { get;  set; }
        public string? Password { get;  set; }
        public int? Type { get; set; }
        public string Port { get; set; }
        public string? Mediaprofile { get; set; }
        public string Timeout { get; set; }
        public int? Overlay { get; set; }
        
        public IEnumerable<CameraConfigurationItemDTO>? Configuration { get; set; }

        /// <summary>
        /// Returns false for null or non-CameraItemDTO input, then checks each non-empty field of
        /// this instance against the other object in turn. It returns true only if none of those
        /// checks fails.
        /// </summary>
        public override bool Equals(object? obj)
        {
            var dto = obj as CameraItemDTO;
            if (dto == null) return false;
            
            // IpAddress, Mediaprofile and Timeout are compared case-insensitively, so Mediaprofile
            // "Main" matches "main".
            if (string.IsNullOrEmpty(IpAddress) == false && IpAddress.Equals(dto.IpAddress, StringComparison.OrdinalIgnoreCase) == false) return false;
            // Username, Password and Port use ordinal case-sensitive comparison, so Port "80"
            // matches only "80".
            if (string.IsNullOrEmpty(Username) == false && Username.Equals(dto.Username) == false) return false;
            if (string.IsNullOrEmpty(Password) == false && Password.Equals(dto.Password) == false) return false;
            if (string.IsNullOrEmpty(Port) == false && Port.Equals(dto.Port) == false) return false;
            if (string.IsNullOrEmpty(Mediaprofile) == false && Mediaprofile.Equals(dto.Mediaprofile,  StringComparison.OrdinalIgnoreCase) == false) return false;
            if (string.IsNullOrEmpty(Timeout) == false && Timeout.Equals(dto.Timeout, StringComparison.OrdinalIgnoreCase) == false) return false;

            // A null Overlay here skips the check; Overlay 3 against a null dto.Overlay returns
            // false.
            if (Overlay is not null && Overlay != dto.Overlay) return false;

            return true;
        }
    }
}
