namespace ralrero.data.DTOs.GlobalDTO
{
    public class VotingMetadataDTO
    {

    }
}
