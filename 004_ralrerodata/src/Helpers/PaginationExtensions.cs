namespace ralrero.data;

/// <summary>
/// One page of a list or query. Pages count from 1; a page below 1 is the first page.
/// </summary>
public static class PaginationExtensions
{
    public static IQueryable<T> Paginate<T>(this IQueryable<T> source, int page, int itemsPerPage)
    {
        return source.Skip((Math.Max(page, 1) - 1) * itemsPerPage).Take(itemsPerPage);
    }

    public static IEnumerable<T> Paginate<T>(this IEnumerable<T> source, int page, int itemsPerPage)
    {
        return source.Skip((Math.Max(page, 1) - 1) * itemsPerPage).Take(itemsPerPage);
    }
}
