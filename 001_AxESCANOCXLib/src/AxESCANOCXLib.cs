/*
 * Hosts a COM ActiveX control inside a Windows Forms AxHost so .NET code can read and write its
 * settings, call its Execute method and hold an event connection to it. AxHost drives the
 * lifecycle: AttachInterfaces casts the created COM object to IEScanControl and keeps it in the
 * ocx field, CreateSink then builds an event multicaster and a connection-point cookie from that
 * same object, and DetachSink later disconnects the cookie. Every property accessor and Execute
 * read the shared ocx field first and throw InvalidActiveXStateException while it is null, so none
 * of them work until the ActiveX object exists. The multicaster keeps a reference back to its host
 * control.
 */
namespace AxESCANOCXLib
{
	/// <summary>
	/// The ClsidAttribute and the string passed to the base constructor carry the same class
	/// identifier, which AxHost uses to create the COM object. DesignTimeVisible(true) lets the
	/// control appear on design surfaces.
	/// </summary>
	[System.ComponentModel.DesignTimeVisibleAttribute(true), System.Windows.Forms.AxHost.ClsidAttribute("{aa78841a-0226-4a74-997c-29f503049cf3}")]
	public class AxEScanControl : System.Windows.Forms.AxHost
	{
		/// <summary>
		/// Typed interface pointer to the hosted COM object. It stays null until AttachInterfaces
		/// succeeds. A failed cast there is swallowed, so it can stay null for the whole life of
		/// the control, and then every member below throws.
		/// </summary>
		private ESCANOCXLib.IEScanControl ocx;
		/// <summary>
		/// Event sink handed to the COM connection point in CreateSink. Holding it in a field keeps
		/// the sink object reachable from this control while the connection is open.
		/// </summary>
		private AxEScanControlEventMulticaster eventMulticaster;
		/// <summary>
		/// Connection-point cookie for the event subscription, created in CreateSink and released
		/// in DetachSink. If CreateSink fails it remains null, and DetachSink's Disconnect call
		/// then throws inside its own try block and is ignored.
		/// </summary>
		private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
		
		/// <summary>
		/// Only hands the class identifier to AxHost. The COM object is not available yet, so no
		/// property of this class can be used during construction; ocx is filled in later by
		/// AttachInterfaces.
		/// </summary>
		public AxEScanControl() : 
				base("aa78841a-0226-4a74-997c-29f503049cf3")
		{
		}
		
		/// <summary>
		/// Browsable(false) keeps this out of the property grid, and Hidden stops the designer from
		/// serializing it, so it has to be assigned in code at run time. DispId 1 ties it to
		/// dispatch member 1.
		/// </summary>
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispIdAttribute(((int)(1))), System.ComponentModel.Browsable(false)]
		public virtual string LicenseKey
		{
			// Setter only: with no getter the key can be assigned, but code that tries to read it
			// back does not compile.
			set
			{
				// The null check comes before the COM call, so a premature access raises a
				// descriptive AxHost exception instead of a NullReferenceException.
				if ((this.ocx == null))
				{
					// The exception carries the member name and whether the access was a get, a
					// set or a method call. This identifies which access happened before the
					// control was ready.
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LicenseKey", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				// The string is passed straight through; this wrapper does no validation, trimming
				// or null handling of its own.
				this.ocx.LicenseKey = value;
			}
		}
		
		/// <summary>
		/// Like every property below, ConnectType is a pass-through: the getter returns whatever
		/// the COM object reports and the setter forwards the value unchanged. Hidden serialization
		/// means a value typed into the designer is not written into generated initialization code,
		/// so settings like this belong in run-time code after the control is created.
		/// </summary>
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispIdAttribute(((int)(2)))]
		public virtual int ConnectType
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConnectType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.ConnectType;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConnectType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				// The value is forwarded immediately and the wrapper keeps no copy, so reading
				// ConnectType back always asks the COM object again.
				this.ocx.ConnectType = value;
			}
		}
		
		/// <summary>
		/// DeviceName, NetworkAddress and the other string properties forward .NET strings to the
		/// COM object, and the interop layer marshals them for each call.
		/// </summary>
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispIdAttribute(((int)(3)))]
		public virtual string DeviceName
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeviceName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DeviceName;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeviceName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DeviceName = value;
			}
		}
		
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispIdAttribute(((int)(4)))]
		public virtual string NetworkAddress
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NetworkAddress", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.NetworkAddress;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NetworkAddress", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.NetworkAddress = value;
			}
		}
		
		/// <summary>
		/// The int-typed settings from DocSource through SkewCorrect carry plain integers. No enum
		/// or range is enforced here, so any Int32, including a negative one, reaches the COM
		/// object.
		/// </summary>
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispIdAttribute(((int)(5)))]
		public virtual int DocSource
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DocSource;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DocSource = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(6))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int ImageType
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImageType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.ImageType;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImageType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.ImageType = value;
			}
		}
		
		/// <summary>
		/// Resolution is ushort, so only 0 to 65535 can be passed. A value such as 300 is forwarded
		/// unchanged. A negative number or 70000 has to be converted by the caller first, and an
		/// unchecked cast of 70000 wraps to 4464 (70000 minus 65536).
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(((int)(7))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual ushort Resolution
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Resolution", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.Resolution;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Resolution", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.Resolution = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(8))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int DocSize
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DocSize;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DocSize = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(9))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int DocSizeUnit
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUnit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DocSizeUnit;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUnit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DocSizeUnit = value;
			}
		}
		
		/// <summary>
		/// DocSizeUserLeft, Top, Right and Bottom are four independent pass-throughs. Nothing here
		/// checks them against each other or against DocSizeUnit, so any rule about how they relate
		/// is left to the COM object.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(((int)(10))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int DocSizeUserLeft
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUserLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DocSizeUserLeft;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUserLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DocSizeUserLeft = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(11))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int DocSizeUserTop
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUserTop", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DocSizeUserTop;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUserTop", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DocSizeUserTop = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(12))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int DocSizeUserRight
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUserRight", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DocSizeUserRight;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUserRight", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DocSizeUserRight = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(13))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int DocSizeUserBottom
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUserBottom", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DocSizeUserBottom;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocSizeUserBottom", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DocSizeUserBottom = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(14))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int DocRotate
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocRotate", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DocRotate;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocRotate", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DocRotate = value;
			}
		}
		
		/// <summary>
		/// Brightness, Contrast and Threshold are plain ints with no clamping here; a value such as
		/// 150 or -20 reaches the COM object exactly as given.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(((int)(15))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int Brightness
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Brightness", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.Brightness;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Brightness", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.Brightness = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(16))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int Contrast
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Contrast", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.Contrast;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Contrast", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.Contrast = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(17))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int Threshold
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Threshold", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.Threshold;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Threshold", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.Threshold = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(18))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int ColorFilter
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColorFilter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.ColorFilter;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColorFilter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.ColorFilter = value;
			}
		}
		
		/// <summary>
		/// NumScan is ushort like Resolution, so the forwarded count always lies between 0 and
		/// 65535.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(((int)(19))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual ushort NumScan
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NumScan", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.NumScan;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NumScan", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.NumScan = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(20))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int DocEnhance
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocEnhance", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DocEnhance;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocEnhance", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DocEnhance = value;
			}
		}
		
		/// <summary>
		/// ImageFilter is the only uint setting before DispId 50, so values from 0 to 4294967295
		/// pass through. An int of -1 cast unchecked becomes 4294967295.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(((int)(21))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual uint ImageFilter
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImageFilter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.ImageFilter;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImageFilter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.ImageFilter = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(22))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int DoubleFeedDetect
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoubleFeedDetect", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.DoubleFeedDetect;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoubleFeedDetect", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.DoubleFeedDetect = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(23))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int BlankPageSkip
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BlankPageSkip", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.BlankPageSkip;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BlankPageSkip", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.BlankPageSkip = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(24))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int PunchHoleRemove
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PunchHoleRemove", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.PunchHoleRemove;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PunchHoleRemove", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.PunchHoleRemove = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(25))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int SkewCorrect
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SkewCorrect", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.SkewCorrect;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SkewCorrect", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.SkewCorrect = value;
			}
		}
		
		/// <summary>
		/// Dispatch IDs resume at 50 after 25. The gap is in the attribute values themselves, and
		/// the properties do not depend on where they sit in the class.
		/// </summary>
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispIdAttribute(((int)(50)))]
		public virtual uint NumPageStart
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NumPageStart", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.NumPageStart;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NumPageStart", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.NumPageStart = value;
			}
		}
		
		/// <summary>
		/// NumPageStart and NumPageEnd are both uint and are set independently; no check here keeps
		/// the start at or below the end.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(((int)(51))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual uint NumPageEnd
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NumPageEnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.NumPageEnd;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NumPageEnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.NumPageEnd = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(52))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int FileFormat
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.FileFormat;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.FileFormat = value;
			}
		}
		
		/// <summary>
		/// The path string is forwarded as given. Nothing here checks that it exists, is absolute
		/// or ends with a separator.
		/// </summary>
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispIdAttribute(((int)(53)))]
		public virtual string FilePath
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilePath", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.FilePath;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FilePath", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.FilePath = value;
			}
		}
		
		/// <summary>
		/// FileNameType, FileNamePrefix, FileNameTimeFormat and the counter settings are
		/// independent pass-throughs; this wrapper builds no file name from them.
		/// </summary>
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispIdAttribute(((int)(54)))]
		public virtual int FileNameType
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNameType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.FileNameType;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNameType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.FileNameType = value;
			}
		}
		
		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispIdAttribute(((int)(55)))]
		public virtual string FileNamePrefix
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNamePrefix", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.FileNamePrefix;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNamePrefix", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.FileNamePrefix = value;
			}
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(((int)(56))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int FileNameTimeFormat
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNameTimeFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.FileNameTimeFormat;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNameTimeFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.FileNameTimeFormat = value;
			}
		}
		
		/// <summary>
		/// ushort, so only 0 to 65535 can be sent. Nothing here relates the digit count to
		/// FileNameStartCount.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(((int)(57))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual ushort FileNameNumCounterDigits
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNameNumCounterDigits", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.FileNameNumCounterDigits;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNameNumCounterDigits", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.FileNameNumCounterDigits = value;
			}
		}
		
		/// <summary>
		/// FileNameStartCount is also ushort, so a start value above 65535 cannot be expressed
		/// through this property.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(((int)(58))), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual ushort FileNameStartCount
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNameStartCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.FileNameStartCount;
			}
			set
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FileNameStartCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				}
				this.ocx.FileNameStartCount = value;
			}
		}
		
		/// <summary>
		/// The one method the wrapper exposes. execType goes to the COM object as an int and the
		/// result comes back as a uint without interpretation. The meaning of particular execType
		/// values and return codes is defined by the COM object, not here.
		/// </summary>
		public virtual uint Execute(int execType)
		{
			if ((this.ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Execute", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The return value is stored in a local and returned as is. A failing COM HRESULT
			// surfaces as an exception from the interop call, not as a return code made up by this
			// wrapper.
			uint retVal = this.ocx.Execute(execType);
			return retVal;
		}
		
		/// <summary>
		/// AxHost calls this after AttachInterfaces, so it relies on ocx already holding the COM
		/// object. The multicaster is created first; then ConnectionPointCookie finds the
		/// connection point for _IEScanControlEvents on ocx and advises the multicaster on it.
		/// </summary>
		protected override void CreateSink()
		{
			try
			{
				this.eventMulticaster = new AxEScanControlEventMulticaster(this);
				// If ocx is null or the object offers no such connection point, this constructor
				// throws. The empty catch discards the exception, leaving eventMulticaster set,
				// cookie null and no events connected.
				this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(ESCANOCXLib._IEScanControlEvents));
			}
			catch (System.Exception)
			{
			}
		}
		
		/// <summary>
		/// AxHost calls this when the control tears down its COM object. It only disconnects the
		/// cookie; eventMulticaster and ocx are left as they are.
		/// </summary>
		protected override void DetachSink()
		{
			try
			{
				// Disconnect unadvises the sink from the COM connection point. When cookie is null
				// because CreateSink failed, the resulting NullReferenceException is caught and
				// discarded, and teardown continues.
				this.cookie.Disconnect();
			}
			catch (System.Exception)
			{
			}
		}
		
		/// <summary>
		/// AxHost calls this once the COM object exists, and this is where the wrapper takes its
		/// typed interface.
		/// </summary>
		protected override void AttachInterfaces()
		{
			try
			{
				// GetOcx returns the raw COM object, and the cast queries it for IEScanControl. If
				// the object does not support that interface, the InvalidCastException is caught
				// and ocx stays null. After that, every property and Execute throw
				// InvalidActiveXStateException.
				this.ocx = ((ESCANOCXLib.IEScanControl)(this.GetOcx()));
			}
			catch (System.Exception)
			{
			}
		}
	}
	/// <summary>
	/// ClassInterfaceType.None stops COM interop from generating a class interface, so COM sees
	/// this object only through the event interface it implements.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class AxEScanControlEventMulticaster : ESCANOCXLib._IEScanControlEvents
	{
		/// <summary>
		/// Back-reference to the hosting control, set once in the constructor and never reassigned.
		/// </summary>
		private AxEScanControl parent;
		/// <summary>
		/// CreateSink constructs one instance each time it runs, passing the hosting
		/// AxEScanControl.
		/// </summary>
		public AxEScanControlEventMulticaster(AxEScanControl parent)
		{
			// The reference is stored as given; a null parent is not rejected here.
			this.parent = parent;
		}
	}
}
