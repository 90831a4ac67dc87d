/*
 * Fills blank connection fields of camera DTOs from the DefaultCameraSettings configuration
 * section, changing the DTO in place and returning the same instance so callers can reassign or
 * chain it.
 */
using ralrero.client.Models.Settings;
using Microsoft.Extensions.Configuration;

namespace ralrero.cammanager.Extensions
{
    public static class CameraSettingsExtensions
    {
        /// <summary>
        /// Only a null or empty Timeout, Mediaprofile or Port is replaced, so a whitespace-only
        /// value such as " " counts as set and is kept. If the configuration key is absent, the
        /// field stays null.
        /// </summary>
        public static CameraItemDTO AttachDefaultSettings(this CameraItemDTO settings, IConfiguration configuration)
        {
            if (string.IsNullOrEmpty(settings.Timeout))
            {
                settings.Timeout = configuration.GetValue<string>("DefaultCameraSettings:Timeout");
            }


            if (string.IsNullOrEmpty(settings.Mediaprofile))
            {
                settings.Mediaprofile = configuration.GetValue<string>("DefaultCameraSettings:MediaProfile");
            }

            if (string.IsNullOrEmpty(settings.Port))
            {
                settings.Port = configuration.GetValue<string>("DefaultCameraSettings:Port");
            }
            return settings;
        }

        public static AddCameraDTO AttachDefaultSettings(this AddCameraDTO settings, IConfiguration configuration)
        {
            if (string.IsNullOrEmpty(settings.Timeout))
            {
                settings.Timeout = configuration.GetValue<string>("DefaultCameraSettings:Timeout");
            }


            if (string.IsNullOrEmpty(settings.Mediaprofile))
            {
                settings.Mediaprofile = configuration.GetValue<string>("DefaultCameraSettings:MediaProfile");
            }

            if (string.IsNullOrEmpty(settings.Port))
            {
                // Unlike the CameraItemDTO overload, a missing Port key here leaves an empty
                // string instead of null.
                settings.Port = configuration.GetValue<string>("DefaultCameraSettings:Port") ?? string.Empty;
            }
            return settings;
        }
    }
}
