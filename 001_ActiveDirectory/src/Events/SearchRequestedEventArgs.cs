using System;

namespace ActiveDirectory.Events {
	/// <summary>
	/// Event created when a search for a category of objects under a container is requested
	/// </summary>
	public class SearchRequestedEventArgs: EventArgs {
		public readonly string Name;
		public readonly string Path;
		public readonly string UserName;
		public readonly string Password;
		public readonly ADObjectCategory Category;
		/// <summary>
		/// initializes a new instance of the SearchRequested event
		/// </summary>
		/// <param name="name">name of the container to search</param>
		/// <param name="path">LDAP path of the container</param>
		/// <param name="userName">user name of the connection</param>
		/// <param name="password">password of the connection</param>
		/// <param name="category">the kind of objects to search for</param>
		public SearchRequestedEventArgs(string name, string path, string userName, string password, ADObjectCategory category) {
			Name = name;
			Path = path;
			UserName = userName;
			Password = password;
			Category = category;
		}
	}
}
