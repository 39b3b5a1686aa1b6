/*
 * Splits a bitmap into two files: an 8-bit grayscale PNG holding each pixel's alpha value, and a
 * color image saved as PNG after an in-memory JPEG round trip. The grayscale file is built by
 * reflection over PresentationCore, loaded by assembly name at runtime. IsUsing reports whether
 * that assembly can be found. SetEmbetFile reads alpha through LockBits, builds a BitmapSource,
 * wraps it in a frame, adds that frame to a PngBitmapEncoder and saves it, then writes the color
 * file. Any exception along the way makes it return false.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.IO;
using System.Reflection;

namespace Alvovia.CxCommon.PdfFile.Lib
{
    class PngSeparator
    {
        /// <summary>
        /// Tried in order, version 3 first, then version 4. The first assembly that loads and
        /// contains the module is used.
        /// </summary>
        static string[] corePath = new string[]{
            "PresentationCore, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35",
            "PresentationCore, Version=4.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35"
        };

        /// <summary>
        /// Returns null when no listed assembly loads or holds the module. Load errors are
        /// swallowed so the next name is tried.
        /// </summary>
        static Module GetModule()
        {
            Module module = null;
            for (int cp = 0; cp < corePath.Length; cp++) {
                try {
                    Assembly asm = System.Reflection.Assembly.Load(corePath[cp]);
                    module = asm.GetModule("PresentationCore.dll");
                    if (module != null) {
                        break;
                    }
                } catch {
                }
            }
            return module;
        }

        public static bool IsUsing()
        {
            if (GetModule() != null) {
                return true;
            }
            return false;
        }


        public bool SetEmbetFile(Bitmap png,  string rgbFileName, string alphaFileName)
        {

            try {
                int wmsk = png.Width;
                int hmsk = png.Height;
                // jmsk is the stride of the alpha buffer: one byte per pixel with no row padding,
                // so a 10x4 image gives a stride of 10 and 40 bytes.
                int jmsk = wmsk;
                byte[] imgalpha = new byte[hmsk * jmsk];
                int p = 0;

	            BitmapData bmMsk = png.LockBits(new Rectangle(0, 0, png.Width, png.Height), ImageLockMode.ReadOnly, png.PixelFormat);
                IntPtr pt = bmMsk.Scan0;
                int mask;
		        for (int k = 0; k < hmsk; k++) {
			        for (int l = 0; l < wmsk; l++) {
                        // The offset assumes 4 bytes per pixel with alpha at byte 3. For example,
                        // pixel (2,1) with a stride of 40 starts at 2*4+40=48, so alpha is read at
                        // 51.
                        mask = l * 4 + bmMsk.Stride * k;
				        byte alg = System.Runtime.InteropServices.Marshal.ReadByte(pt, mask + 3);
				        imgalpha[p++] = Convert.ToByte(alg);
			        }
		        }

                png.UnlockBits(bmMsk);
                bmMsk = null;

                Module module = GetModule();

                if (module == null) {
                    return false;
                }

                Type bitmapPalettesType = module.GetType("System.Windows.Media.Imaging.BitmapPalettes");
                MethodInfo getGray256Transparent = bitmapPalettesType.GetMethod("get_Gray256Transparent");
                
                // Getters of static properties are invoked by reflection, and the target argument
                // is ignored for static members.
                object palette = getGray256Transparent.Invoke(bitmapPalettesType, new object[] { });

                Type pixelFormatsType = module.GetType("System.Windows.Media.PixelFormats");
                MethodInfo getGray8 = pixelFormatsType.GetMethod("get_Gray8");
                object objPixelFormats = getGray8.Invoke(pixelFormatsType, new object[] { });

                Type br =  module.GetType("System.Windows.Media.Imaging.BitmapSource");

                // The order matches BitmapSource.Create(width, height, dpiX, dpiY, pixelFormat,
                // palette, pixels, stride).
                object[] arg = new object[8];
                arg[0] = wmsk;
                arg[1] = hmsk;
                arg[2] = 96;
                arg[3] = 96;
                arg[4] = objPixelFormats;
                arg[5] = palette;
                arg[6] = imgalpha;
                arg[7] = jmsk;

                MethodInfo[] methods = br.GetMethods();
                object smask = null;
                try {
                    // This relies on the order GetMethods returns. If the first method rejects the
                    // arguments, the second is tried.
                    smask = methods[0].Invoke(br, arg);
                }
                catch {
                    smask = methods[1].Invoke(br, arg);
                }

                Type bf = module.GetType("System.Windows.Media.Imaging.BitmapFrame");

                arg = new object[1];
                arg[0] = smask;
                methods = bf.GetMethods();
                // The method at index 6 is applied to the source, then to its own result, and that
                // second result becomes the frame passed on in arg.
                object ss = methods[6].Invoke(bf, arg);
                arg[0] = methods[6].Invoke(ss.GetType(), arg);

                Type pbe = module.GetType("System.Windows.Media.Imaging.PngBitmapEncoder");

                object pngEncode = ExecuteConstructor(pbe.GetConstructors(), new object[] { });

                PropertyInfo pinfoproperty = pngEncode.GetType().GetProperty("Frames");
                object frameobj = pinfoproperty.GetValue(pngEncode, null);
                
                Type ftype = frameobj.GetType();

                methods = ftype.GetMethods();
                // The index of the method that adds the frame is chosen from the first character
                // of the runtime version: 5 when it is '4', otherwise 6.
                if (Environment.Version.ToString()[0] == '4') {
                    methods[5].Invoke(pinfoproperty.GetValue(pngEncode, null), arg);
                } else {
                    methods[6].Invoke(pinfoproperty.GetValue(pngEncode, null), arg);
                }

                FileStream fsmask = new FileStream(alphaFileName, FileMode.Create);
                arg[0] = fsmask;
                methods = pbe.GetMethods();
                // Encoder method 15 is called with the file stream and writes the alpha PNG.
                methods[15].Invoke(pngEncode, arg);
                fsmask.Close();
                
                // Saving as JPEG drops the alpha channel. The decoded bitmap is then written as
                // PNG to rgbFileName.
                MemoryStream jpgstram = new MemoryStream();
                png.Save(jpgstram, System.Drawing.Imaging.ImageFormat.Jpeg);
                Bitmap imgJpeg = new Bitmap(jpgstram);
                imgJpeg.Save(rgbFileName, System.Drawing.Imaging.ImageFormat.Png);
                jpgstram.Close();
                imgJpeg.Dispose();
                return true;
            } catch {
            }
            return false;
        }
        /// <summary>
        /// Tries each constructor with the same arguments and returns the first object built, or
        /// null if all fail or the array is empty.
        /// </summary>
        private object ExecuteConstructor(ConstructorInfo[] constructorInfos, object[] objects)
        {
            object obj = null;

            foreach (ConstructorInfo info in constructorInfos) {

                try {
                    obj = info.Invoke(objects);
                }
                catch  {
                    continue;
                }
                break;

            }
            return obj;
        }
    }
}
