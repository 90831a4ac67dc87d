// Stand-in for Vissonic.CameraLibraryOnvif.Components.VisPTZComponent: the pan/tilt/zoom commands of
// one camera; each call is recorded for that camera.
using Vissonic.CameraLibraryOnvif.Models;

namespace Vissonic.CameraLibraryOnvif.Components
{
    public class VisPTZComponent : IAsyncDisposable
    {
        private readonly VisCameraParametrize _parameters;
        private readonly Action<VisCameraCall> _record;

        public VisPTZComponent(VisCameraParametrize parameters, Action<VisCameraCall> record)
        {
            _parameters = parameters;
            _record = record;
        }

        private Task Record(string command, int? position = null)
        {
            _record(new VisCameraCall(_parameters.IpAddress, _parameters.Port, command, position));
            return Task.CompletedTask;
        }

        public void CallPosition(int position) => Record(nameof(CallPosition), position);
        public void SetPosition(int position) => Record(nameof(SetPosition), position);
        public Task MoveUp() => Record(nameof(MoveUp));
        public Task MoveDown() => Record(nameof(MoveDown));
        public Task MoveLeft() => Record(nameof(MoveLeft));
        public Task MoveRight() => Record(nameof(MoveRight));
        public Task MoveStop() => Record(nameof(MoveStop));
        public Task MoveHome() => Record(nameof(MoveHome));
        public Task ZoomIn() => Record(nameof(ZoomIn));
        public Task ZoomOut() => Record(nameof(ZoomOut));
        public Task ZoomStop() => Record(nameof(ZoomStop));

        public ValueTask DisposeAsync() => ValueTask.CompletedTask;
    }
}
