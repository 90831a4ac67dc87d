namespace ralrero.data.DTOs.GroupDTO
{
    public class LudzieLudzieWTypachComputed
    {

    }
}
