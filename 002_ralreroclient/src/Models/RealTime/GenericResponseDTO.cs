/*
 * Abstract generic base that pairs a Message string with a Data payload of type T.
 */
namespace ralrero.client.Models.RealTime
{
    internal abstract class GenericResponseDTO<T>
    {
        public string Message { get; set; }
        public T Data { get; set; }
    }
}
