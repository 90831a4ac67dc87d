/*
 * Declares the PTZ commands a hub client can invoke, each aimed at a camera given by its settings
 * DTO: preset call and store by number, moves in four directions, home, zoom, and separate stops
 * for movement and zoom.
 */
using ralrero.client.Models.Settings;

namespace ralrero.cammanager.Hubs.Interfaces
{
    /// <summary>
    /// Sterowanie PTZ kamerą
    /// </summary>
    public interface ICameraPTZHub
    {
        Task CallPosition(CameraItemDTO camera, int position);
        Task SetPosition(CameraItemDTO camera, int position);
        Task MoveUp(CameraItemDTO camera);
        Task MoveDown(CameraItemDTO camera);
        Task MoveLeft(CameraItemDTO camera);
        Task MoveRight(CameraItemDTO camera);
        Task MoveStop(CameraItemDTO camera);
        Task MoveHome(CameraItemDTO camera);
        Task ZoomIn(CameraItemDTO camera);
        Task ZoomOut(CameraItemDTO camera);
        Task ZoomStop(CameraItemDTO camera);
    }
}
