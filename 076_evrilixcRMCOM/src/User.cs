/*
 * Exposes the properties of a late-bound user COM object as read-only .NET properties. Each one is
 * fetched by name with BindingFlags.GetProperty and converted from the result's ToString text. As
 * with the other wrappers, the constructor registers the instance in ObjectRefList.Instance and
 * gives the COM object to a Finalizer, which Dispose and the destructor both reach. Several
 * members are marked Browsable(false) and EditorBrowsable(Never), which hides them from property
 * grids and IntelliSense but leaves them callable. No value is cached, so every read makes a fresh
 * COM call.
 */
#pragma warning disable 1591

namespace evrilix.cRM.COM
{
	using System;
	using System.ComponentModel;
	using System.Diagnostics;
	using System.Reflection;

	public class User : System.IDisposable
	{
		/// <summary>
		/// The COM object whose properties are read by name; IsNull reports whether the constructor
		/// was given null.
		/// </summary>
		private System.Object user;

		//Keeps track of instance variables.
		private Finalizer finalizer;

		public User(System.Object user)
		{
			this.user = user;

			// The Finalizer gets the same COM object, and Dispose later forwards to it; the
			// wrapper is then added to ObjectRefList.Instance.
			this.finalizer = new Finalizer(this.user);
			ObjectRefList.Instance.Add(this);

			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Creating User!");
		}

		~User()
		{
			Dispose();
		}

		public void Dispose()
		{
			System.Diagnostics.Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) User!");

			// The check keeps a finalizer-run Dispose from failing if construction threw before
			// this field was assigned.
			if (this.finalizer != null)
				this.finalizer.Dispose();
		}

		public bool IsNull()
		{
			return (this.user == null);
		}

		#region IUser Members

		/// <summary>
		/// Hidden from designers and IntelliSense but still public; code that names it can call it.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int AbsenceState
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("AbsenceState",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				// The state is parsed as a 32-bit integer: a boxed 2 becomes "2" and then 2, and
				// text beyond the Int32 range makes Int32.Parse throw OverflowException.
				return System.Int32.Parse(obj.ToString());
			}
		}

		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public System.String Assistant
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Assistant",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				// A null COM value throws NullReferenceException at ToString instead of returning
				// null. Every string property in this class follows the same rule.
				return obj.ToString();
			}
		}

		public System.String Department
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Department",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String Email
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Email",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String Email2
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Email2",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String Fax
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Fax",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String FirstName
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("FirstName",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		/// <summary>
		/// Returned as the plain ToString of the COM value, with no splitting or other processing
		/// here.
		/// </summary>
		public System.String GroupNames
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("GroupNames",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public bool IsLoggedIn
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("IsLoggedIn",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				// A boxed true gives "True" and parses to true, while a numeric 0 gives "0" and
				// makes Boolean.Parse throw FormatException.
				return System.Boolean.Parse(obj.ToString());
			}
		}

		public System.String LastName
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("LastName",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String LoginName
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("LoginName",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String Mobile
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Mobile",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String Phone
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Phone",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String Phone2
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Phone2",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String Position
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Position",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String Signature
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Signature",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String ShortName
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("ShortName",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		/// <summary>
		/// The time zone comes back as the COM value's text and is not converted to a TimeZoneInfo.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public System.String TimeZone
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("TimeZone",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		public System.String Title
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("Title",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		/// <summary>
		/// UserDefined1 through UserDefined5 are hidden the same way and differ only in the COM
		/// property name they request.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public System.String UserDefined1
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("UserDefined1",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public System.String UserDefined2
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("UserDefined2",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public System.String UserDefined3
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("UserDefined3",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public System.String UserDefined4
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("UserDefined4",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}

		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public System.String UserDefined5
		{
			get 
			{
				System.Object obj = this.user.GetType().InvokeMember("UserDefined5",
					BindingFlags.GetProperty,
					null,
					this.user,
					null);

				return obj.ToString();
			}
		}
		#endregion
	}


}
