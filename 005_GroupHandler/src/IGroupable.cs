namespace GroupHandler
{
	/// <summary>
	/// An object that can belong to a group; Group is the parent group, or null.
	/// </summary>
	public interface IGroupable
	{
		Group Group { get; set; }
	}
}
