/*
 * Drives the writing of one PDF document. Open creates the work file, writer, cross-reference
 * table, catalog, info, optional encryption info, page tree and resources, then writes the header.
 * Callers add pages through NewPage and count them with OutputPage. Close then writes the table
 * and trailer through EndDocument and releases everything in Abort. The helper objects receive
 * this instance and read its settings from it, and they share its object, image and encryption key
 * counters.
 */
using System;
using System.Collections;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.CoReportsFile.Cipher;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// PDF文書作成driverの実体
	/// </summary>
	public class PdfControl
	{
		private WorkFile workFile;
		/// <summary>
		/// Set by BeginDrawObject and cleared by EndDrawObject.
		/// </summary>
		private bool drawObjectFlag;
		private PdfWriter pdfWriter;
		private CXRef cXRef;
		private int pageCount;
		private byte[] fileIdentifier;
		private byte[] cryptoKey;
		private PageTree pageTree;
		/// <summary>
		/// Last object number handed out by GetObjectNo; zero means none yet, and Abort resets it.
		/// </summary>
		private long objectNo;
		private int imageNo;
		private DocumentInfo docInfo;
		private CryptoInfo cryptoInfo;
		private DocumentCatalog docCatalog;
		private PdfResource pdfResource;
		private PageResource pageResource;
		private string title;
		private string securityPassword;
		private string author;
		private int colorImageCompMode;
		private string creator;
		private string subject;
		private string keywords;
		private string producer;
		private int monochroImageCompMode;
		private int jpegQuality;
		private bool yenConvert;
		private string openPassword;
		private bool crypto;
		private int access;
		private long resolution;
		private bool compress;
		private int imageCompress;
		private int imageMonochroComp;
		private int cryptoType;
		private string productName;
		private DateTime creationTime;
		private System.IO.Stream stream;
		private bool activeXMode;
		private bool transferImaging;
		private EmUnit unit;
		/// <summary>
		/// Object number of the first page tree made in Open; it stays -1 while no document is open
		/// and is kept after NewPage moves pageTree to a newer tree.
		/// </summary>
		private long rootPageTreeID = -1;
		/// <summary>
		/// Abort does not clear this table or the embedding font table, so their entries carry over
		/// to the next document on the same instance.
		/// </summary>
		private Hashtable cmapTable = new Hashtable();
		private Hashtable embeddingFontTable = new Hashtable();

		/// <summary>
		/// The image fields are set directly here, so monochroImageCompMode 1 and imageMonochroComp
		/// 3 are independent until MonochroImageCompMode is assigned.
		/// </summary>
		internal PdfControl()
		{
			productName = UsingAuthorization.GetProductName();
			drawObjectFlag = false;
			unit = EmUnit.Mm100;
			title = "";
			securityPassword = "";
			author = "";
			colorImageCompMode = 0;
			creator = productName;
			producer = productName;
			subject = "";
			keywords = "";
			monochroImageCompMode = 1;
			jpegQuality = 2;
			yenConvert = true;
			openPassword = "";
			crypto = false;
			cryptoType = 0;
			access = 0xff;
			resolution = 96;
			compress = true;
			objectNo = 0;
			imageCompress = 0;
			imageMonochroComp = 3;
		}

		internal bool IsDrawObject()
		{
			return drawObjectFlag;
		}

		internal void BeginDrawObject()
		{
			drawObjectFlag = true;
		}

		internal void EndDrawObject()
		{
			drawObjectFlag = false;
		}

		internal PdfWriter Writer
		{ 
			get{return pdfWriter;}
		}

		internal PageResource PageResource
		{ 
			get{return pageResource;}
		}

		internal PdfResource PdfResource
		{ 
			get{return pdfResource;}
		}

		internal WorkFile WorkFile
		{
			get{return workFile;}
		}

		/// <summary>
		/// Converts an internal value to the unit chosen in Unit; None, and any unit not listed,
		/// returns the value unchanged.
		/// </summary>
		internal int In2out(int value)
		{
			switch(unit)
			{
				case EmUnit.Mm:
					return(UnitConvert.Twip10002mm(value));
				case EmUnit.Mm100:
					return(UnitConvert.Twip10002mm100(value));
				case EmUnit.Twips:
					return(UnitConvert.Twip10002twip(value));
				case EmUnit.Inch100:
					return(UnitConvert.Twip10002inch100(value));
				case EmUnit.None:
					return value;
				case EmUnit.Inch1000:
					return(UnitConvert.Twip10002inch1000(value));
				case EmUnit.Point10:
					return(UnitConvert.Twip10002point10(value));
				case EmUnit.Point100:
					return(UnitConvert.Twip10002point100(value));
			}
			return value;
		}

		internal double In2Point(int value)
		{
			return(UnitConvert.Twip10002point(value));
		}

		internal int Out2in(int value)
		{
			switch(unit)
			{
				case EmUnit.Mm:
					return(UnitConvert.Mm2twip1000(value));
				case EmUnit.Mm100:
					return(UnitConvert.Mm1002twip1000(value));
				case EmUnit.Twips:
					return(UnitConvert.Twip2twip1000(value));
				case EmUnit.Inch100:
					return(UnitConvert.Inch1002twip1000(value));
				case EmUnit.None:
					return value;
				case EmUnit.Inch1000:
					return(UnitConvert.Inch10002twip1000(value));
				case EmUnit.Point10:
					return(UnitConvert.Point102twip1000(value));
				case EmUnit.Point100:
					return(UnitConvert.Point1002twip1000(value));
			}
			return value;
		}

		public string Title
		{
			get{return title;}
			set{title = value;}
		}

		public string SecurityPassword
		{
			get{return securityPassword;}
			set{securityPassword = value;}
		}

		public string Author
		{
			get{return author;}
			set{author = value;}
		}

		public int ColorImageCompMode
		{
			get{return colorImageCompMode;}
			set
			{
				colorImageCompMode = value;
				// Only modes 0 and 1 also update imageCompress, to the same value; any other mode
				// is stored but leaves imageCompress as it was.
				switch(colorImageCompMode)
				{
					case 0:
						imageCompress = 0;
						break;
					case 1:
						imageCompress = 1;
						break;
				}
			}
		}

		public string Creator
		{
			get{return creator;}
			set{creator = value;}
		}

		public string Subject
		{
			get{return subject;}
			set{subject = value;}
		}

		public string Keywords
		{
			get{return keywords;}
			set{keywords = value;}
		}

		public string Producer
		{
			get{return producer;}
			set{producer = value;}
		}

		public int MonochroImageCompMode
		{
			get{return monochroImageCompMode;}
			set
			{
				monochroImageCompMode = value;
				// Maps the mode up by one, 0 to 1, 1 to 2, 2 to 3; other modes leave
				// imageMonochroComp unchanged.
				switch(monochroImageCompMode)
				{
					case 0:
						imageMonochroComp = 1;
						break;
					case 1:
						imageMonochroComp = 2;
						break;
					case 2:
						imageMonochroComp = 3;
						break;
				}
			}
		}

		public int JpegQuality
		{
			get{return jpegQuality;}
			set{jpegQuality = value;}
		}

		public bool YenConvert
		{
			get{return yenConvert;}
			set{yenConvert = value;}
		}

		public string OpenPassword
		{
			get{return openPassword;}
			set{openPassword = value;}
		}

		public bool Crypto
		{
			get{return crypto;}
			set{crypto = value;}
		}

		public int Access
		{
			get{return access;}
			set{access = value;}
		}

		public long Resolution
		{
			get{return resolution;}
			set{resolution = value;}
		}

		public bool Compress
		{
			get{return compress;}
			set{compress = value;}
		}

		public EmUnit Unit
		{
			get{return unit;}
			set{unit = value;}
		}

		public int CryptoType
		{
			get{return cryptoType;}
			set{cryptoType = value;}
		}

		public string ProductName
		{
			get{return productName;}
		}

		/// <summary>
		/// Each helper is null-checked, so with nothing open this only resets the counters. Nothing
		/// more is written, so a partly written file stays as it is.
		/// </summary>
		internal void Abort()
		{
			if (cXRef != null)
				cXRef.Close();
			if (pdfWriter != null)
				pdfWriter.Close();
			if (pageTree != null)
				pageTree.Close();
			if (docCatalog != null)
				docCatalog.Close();
			if (pdfResource != null)
				pdfResource.Close();
			if (pageResource != null)
				pageResource.Close();

			cXRef = null;
			pdfWriter = null;
			pageTree = null;
			docCatalog = null;
			pdfResource = null;
			pageResource = null;
			pageCount = 0;
			fileIdentifier = null;
			cryptoKey = null;
			cryptoInfo = null;
			objectNo = 0;
			rootPageTreeID = -1;
			imageNo = 0;

			if (workFile != null)
				workFile.Dispose();
			workFile = null;
		}

		internal void Close()
		{
			// A non-null cXRef means a document is open; the EndDocument result, such as NoPage,
			// is discarded before Abort.
			if (cXRef != null)
				 EndDocument();
			Abort();
		}

		internal EmPdfError Open(string fileName, string workPath)
		{
			EmPdfError ret;
			// Any document still open on this instance is finished and released before a new one
			// starts.
			Close();

			workFile = new WorkFile(workPath);
			pdfWriter = new PdfWriter(this);
			pdfWriter.Stream = stream;
			ret = pdfWriter.Open(fileName);
			// On failure the work file and writer stay assigned until the next Open or Close
			// releases them through Abort.
			if (ret != EmPdfError.NoError)
				return ret;

			cXRef = new CXRef(this, pdfWriter);
			cXRef.FirstEntry();

			docCatalog = new DocumentCatalog(this);
			docInfo = new DocumentInfo(this);

			// Encryption info exists only when Crypto is true at Open time; without it CryptoInit
			// returns NotCrypto.
			if (Crypto)
			{
				cryptoInfo = new CryptoInfo(this);
				cryptoInfo.SetOwnerPassword(SecurityPassword);
				cryptoInfo.SetUserPassword(openPassword);
				cryptoInfo.SetCryptoType((EmPdfCrypto)this.cryptoType);
				cryptoInfo.SetAccessAuthority(access);
			}

			pageTree = new PageTree(this);
			pdfResource = new PdfResource(this);
			pageResource = new PageResource(this);

			// Taken before any NewPage call can replace pageTree.
			rootPageTreeID = pageTree.GetObjectNo();
			imageNo = 0;

			// docInfo must exist by now, because the identifier mixes in its creation date; the
			// encryption info then takes the identifier as its digest.
			CreateFileIdentifier();
			if (Crypto)
				cryptoInfo.SetDigest(fileIdentifier);

			return WriteHeader();
		}

		/// <summary>
		/// Fills 16 elements from the tick count, the low 32 bits of the file time, the OS version,
		/// platform and build, and the creation date. It hashes them with MD5 and copies each
		/// digest element into a byte.
		/// </summary>
		private void CreateFileIdentifier()
		{
			char[] work = new char[16];
			long t;
			int fileTimeLow;
			long fileTime;
			MD5 md5;
			char[] digestBuf;

			t = DateTime.Now.Ticks;
			work[0] = (char)(t>>24);
			work[1] = (char)(t>>16);
			work[2] = (char)(t>>8);
			work[3] = (char)t;
			fileTimeLow = (int)DateTime.Now.ToFileTime();

			work[4] = (char)System.Environment.OSVersion.Version.Major;
			work[5] = (char)System.Environment.OSVersion.Version.Minor;
			work[6] = (char)(((int)System.Environment.OSVersion.Platform)|(fileTimeLow >>24));
			work[7] = (char)((System.Environment.OSVersion.Version.Build>>8)|(fileTimeLow >>16));
			work[8] = (char)(System.Environment.OSVersion.Version.Build|(fileTimeLow >>8));
			work[9] = (char)fileTimeLow;

			work[10] = (char)(fileTimeLow >>24);
			work[11] = (char)(fileTimeLow >>16);
			work[12] = (char)(fileTimeLow >>8);
			work[13] = (char)fileTimeLow;

			fileTime = docInfo.GetCreationDate();
			// The char cast keeps only the low 16 bits of each OR of shifted copies.
			work[14] = (char)(fileTime >>24 | fileTime);
			work[15] = (char)(fileTime >>16 | fileTime>>8);

			md5 = new MD5(work, (uint)work.Length);
			digestBuf = md5.GetDigest();
			fileIdentifier = new Byte[digestBuf.Length];
			for(int i=0; i<digestBuf.Length; i++)
				fileIdentifier[i] = (byte)digestBuf[i];
		}

		internal EmPdfError EndDocument()
		{
			EmPdfError ret;

			// Children are written before the page check, so with no pages NoPage returns with the
			// writer still open, and Abort closes it later.
			cXRef.WriteChild();
			if (pageCount == 0)
				return EmPdfError.NoPage;

			uint pos = 0;
			// pos receives where the cross-reference table starts, and the trailer records it as
			// its start offset.
			ret = cXRef.Write(ref pos);
			// The trailer is written only when the table write returns zero; the writer is closed
			// either way.
			if (ret == 0)
			{
				FileTrailer ft = new FileTrailer(this);
				ft.SetDocumentInfo(docInfo);
				ft.SetFileIdentifier(fileIdentifier);
				ft.SetCryptoInfo(cryptoInfo);
				ft.SetSize((uint)cXRef.GetSize());
				ft.SetStartXRef(pos);
				ft.SetRoot(docCatalog.GetObjectNo());
				ret = ft.Write(pdfWriter);
			}
			pdfWriter.Close();
			return ret;
		}

		private EmPdfError WriteHeader()
		{
			pdfWriter.WriteFileHeader();
			pdfWriter.WriteEOL();
			pdfWriter.Write("%");
			// These four bytes are all above 127; in PDF, a comment line of such bytes after the
			// header marks the file as holding binary data.
			Byte[] bin ={(byte)226,(byte)227,(byte)207,(byte)211};
			pdfWriter.WriteBinary(bin, bin.Length);
			return (pdfWriter.WriteEOL());
		}

		internal CPage NewPage()
		{
			// Example: with 99 entries, 99+1 is a multiple of 100, so a new tree becomes current
			// and later pages go into it.
			if ((pageTree.GetSize()+1) % 100 ==0)// 100 pages in 1 PageTree
				pageTree = pageTree.AddPageTree();

			return pageTree.AddPage();
		}

		/// <summary>
		/// EndDocument returns NoPage while this count is zero.
		/// </summary>
		public void OutputPage()
		{
			pageCount++;
		}

		public long GetObjectNo()
		{
			// Increments before returning, so the first call returns 1; once the previous value
			// reaches 9999999999, every call returns -1 while the counter keeps rising.
			if (objectNo++>=9999999999)
				return -1;
			return objectNo;
		}

		internal void Add(PdfObject obj)
		{
			cXRef.Add(obj);
		}

		public long GetRootPageTreeID()
		{
			return rootPageTreeID;
		}

		internal PdfObject GetColorSpace()
		{
			return pdfResource.GetColorSpace();
		}

		public int GetImageCompress()
		{
			return imageCompress;
		}

		public bool ActiveXMode
		{
			get{return activeXMode;}
			set{activeXMode = value;}
		}

		/// <summary>
		/// Accepts 0 to 3; any other value returns ValueInjustic and leaves the setting unchanged.
		/// </summary>
		internal EmPdfError SetImageCompress(int value)
		{
			switch(value)
			{
				case 0:
				case 1:
				case 2:
				case 3:
					imageCompress = value;
					return EmPdfError.NoError;
				default:
					return EmPdfError.ValueInjustic;
			}
		}

		public int GetImageMonochroComp()
		{
			return imageMonochroComp;
		}

		/// <summary>
		/// Accepts 1 to 3; any other value, including 0, returns ValueInjustic and leaves the
		/// setting unchanged.
		/// </summary>
		internal EmPdfError SetImageMonochroComp(int value)
		{
			switch(value)
			{
				case 1:
				case 2:
				case 3:
					imageMonochroComp = value;
					return EmPdfError.NoError;
				default:
					return EmPdfError.ValueInjustic;
			}
		}

		public int GetImageResourceNo()
		{
			// Returns the current number and then increments it, so images get 0, 1, 2 and so on
			// until Abort resets it.
			return imageNo++;
		}

		internal EmPdfError CryptoInit()
		{
			if (cryptoInfo == null)
				return EmPdfError.NotCrypto;

			if (cryptoKey != null)
				return EmPdfError.AlredyCrypto;

			string tmpPassword = cryptoInfo.GetOwnerPassword();
			if (tmpPassword == null || tmpPassword.Length == 0)
				return EmPdfError.NoSecutiryPassword;

			cryptoKey = cryptoInfo.CreateCryptoKey();

			return EmPdfError.NoError;
		}

		/// <summary>
		/// Appends the low three bytes of the object number and the low two bytes of the generation
		/// to the document key, plus four more bytes when cryptoType is 2. It then hashes the
		/// result with MD5. With Crypto on, CryptoInit must already have set cryptoKey.
		/// </summary>
		public void GetCryptoKey(ref byte[] pbCryptoKey, ref int dwCryptoKeySize, long lObjectNo, int iGenerationNo)
		{
			if (crypto == false)
			{
				pbCryptoKey = null;
				dwCryptoKeySize = 0;
				return;
			}
			// Example: a 5-byte key gives 10, and a 16-byte key gives 21, capped to 16;
			// pbCryptoKey still receives the whole digest.
			dwCryptoKeySize = cryptoKey.Length + 5;
			if ( dwCryptoKeySize > 16)
				dwCryptoKeySize = 16;
			int w = 5;
			if (cryptoType == 2)
				w = 9;
			char[] key = new char[cryptoKey.Length+w];
			char[] buf = new char[dwCryptoKeySize];
			int i;
			for (i=0; i<cryptoKey.Length; i++)
				key[i] = (char)cryptoKey[i];

			byte[] work = new byte[w];
			// Example: object 0x012345 with generation 0 gives 0x45, 0x23, 0x01, 0x00, 0x00, least
			// significant byte first.
			work[0] = (byte)lObjectNo;
			work[1] = (byte)(lObjectNo>>8);
			work[2] = (byte)(lObjectNo>>16);
			work[3] = (byte)iGenerationNo;
			work[4] = (byte)(iGenerationNo>>8);
			if(cryptoType == 2)
			{
				work[5] = (byte)0x73;//'s'
				work[6] = (byte)0x41;//'A'
				work[7] = (byte)0x6c;//'l'
				work[8] = (byte)0x54;//'T'
			}
			for (i=0; i<w; i++)
				key[i+cryptoKey.Length] = (char)work[i];

			MD5 md5 = new MD5(key, (uint)(cryptoKey.Length+w));
			buf = md5.GetDigest();
			pbCryptoKey = new byte[buf.Length];
			for (i=0; i<buf.Length; i++)
				pbCryptoKey[i] = (byte) buf[i];
		}

		public System.IO.Stream Stream
		{
			// Read only in Open, so it must be set before Open to take effect.
			set{stream = value;}
		}

		public DateTime CreationTime
		{
			get{return creationTime;}
			set{creationTime = value;}
		}

		internal Hashtable CMapTable
		{
			get{return cmapTable;}
			set{cmapTable = value;}
		}

		internal Hashtable EmbeddingFontTable
		{
			get{return embeddingFontTable;}
			set{embeddingFontTable = value;}
		}

		public bool TransferImaging
		{
			get{return transferImaging;}
			set{transferImaging = value;}
		}
	}
}
