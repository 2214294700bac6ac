using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace TopMostKing {
    internal class RijndaelSimple {
		public static string Encrypt(string plainText, string passPhrase, string saltValue, int passwordIterations, string initVector, int keySize) {
			// The IV is the ASCII bytes of initVector, and it must be 16 bytes to match Rijndael's
			// default 128-bit block.
			byte[] initVectorBytes = System.Text.Encoding.ASCII.GetBytes(initVector);
			byte[] saltValueBytes = System.Text.Encoding.ASCII.GetBytes(saltValue);
			byte[] plainTextBytes = System.Text.Encoding.UTF8.GetBytes(plainText);
			// Encrypt and Decrypt must be given the same passphrase, salt, iteration count, IV and
			// key size, or the key will differ and decryption fails or returns garbage. keySize is
			// in bits, so 256 gives a 32-byte key.
			System.Security.Cryptography.Rfc2898DeriveBytes rfc2898DeriveBytes = new System.Security.Cryptography.Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations);
			byte[] keyBytes = rfc2898DeriveBytes.GetBytes(keySize / 8);
			System.Security.Cryptography.RijndaelManaged rijndaelManaged = new System.Security.Cryptography.RijndaelManaged();
			rijndaelManaged.Mode = System.Security.Cryptography.CipherMode.CBC;
			System.Security.Cryptography.ICryptoTransform transform = rijndaelManaged.CreateEncryptor(keyBytes, initVectorBytes);
			System.IO.MemoryStream memoryStream = new System.IO.MemoryStream();
			System.Security.Cryptography.CryptoStream cryptoStream = new System.Security.Cryptography.CryptoStream(memoryStream, transform, System.Security.Cryptography.CryptoStreamMode.Write);
			cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length);
			// FlushFinalBlock writes the last padded block, so it must run before the buffer is
			// read.
			cryptoStream.FlushFinalBlock();
			byte[] cipherTextBytes = memoryStream.ToArray();
			memoryStream.Close();
			cryptoStream.Close();
			return System.Convert.ToBase64String(cipherTextBytes);
		}

		public static string Decrypt(string cipherText, string passPhrase, string saltValue, int passwordIterations, string initVector, int keySize) {
			byte[] initVectorBytes = System.Text.Encoding.ASCII.GetBytes(initVector);
			byte[] saltValueBytes = System.Text.Encoding.ASCII.GetBytes(saltValue);
			byte[] cipherTextBytes = System.Convert.FromBase64String(cipherText);
			System.Security.Cryptography.Rfc2898DeriveBytes rfc2898DeriveBytes = new System.Security.Cryptography.Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations);
			byte[] keyBytes = rfc2898DeriveBytes.GetBytes(keySize / 8);
			System.Security.Cryptography.RijndaelManaged rijndaelManaged = new System.Security.Cryptography.RijndaelManaged();
			rijndaelManaged.Mode = System.Security.Cryptography.CipherMode.CBC;
			System.Security.Cryptography.ICryptoTransform transform = rijndaelManaged.CreateDecryptor(keyBytes, initVectorBytes);
			System.IO.MemoryStream stream = new System.IO.MemoryStream(cipherTextBytes);
			System.Security.Cryptography.CryptoStream cryptoStream = new System.Security.Cryptography.CryptoStream(stream, transform, System.Security.Cryptography.CryptoStreamMode.Read);
			// The plaintext is never longer than the ciphertext, so a buffer of that length is
			// enough.
			byte[] plainTextBytes = new byte[cipherTextBytes.Length];
			// A single Read is relied on to return the whole plaintext, and count trims the unused
			// bytes.
			int count = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length);
			stream.Close();
			cryptoStream.Close();
			return System.Text.Encoding.UTF8.GetString(plainTextBytes, 0, count);
		}
	}

	public class GifToAniConverter2 {
		private const int ANI_HEADER_SIZE = 36;
		private const int DEFAULT_FRAME_DELAY = 6;
		private const ushort CURSOR_TYPE = 2;
		private const uint ANI_ATTRIBUTES = 3;

		[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
		private struct AniHeader {
			public uint cbSize;
			public uint nFrames;
			public uint nSteps;
			public uint iWidth;
			public uint iHeight;
			public uint iBitCount;
			public uint nPlanes;
			public uint iDispRate;
			public uint bfAttributes;
		}

		public static void ConvertGifToAni(string gifPath, string aniPath, System.Drawing.Point hotspot) {
			using (System.Drawing.Image gif = System.Drawing.Image.FromFile(gifPath)) {
				int frameCount = gif.GetFrameCount(System.Drawing.Imaging.FrameDimension.Time);

				if (frameCount == 0) {
					throw new System.InvalidOperationException("GIF contains no frames");
				}

				int[] frameDelays = GetFrameDelays(gif, frameCount);
				System.Drawing.Size frameSize = gif.Size;

				using (System.IO.MemoryStream ms = new System.IO.MemoryStream()) {
					using (System.IO.BinaryWriter writer = new System.IO.BinaryWriter(ms)) {
						// 写入RIFF头
						WriteChunkHeader(writer, "RIFF", 0); // 先占位，后面更新
						// "ACON" is the form type that marks the RIFF file as an animated cursor.
						writer.Write(System.Text.Encoding.ASCII.GetBytes("ACON"));

						// 写入anih头
						AniHeader aniHeader = new AniHeader {
							cbSize = ANI_HEADER_SIZE,
							nFrames = (uint)frameCount,
							nSteps = (uint)frameCount,
							iWidth = (uint)frameSize.Width,
							iHeight = (uint)frameSize.Height,
							iBitCount = 32,
							nPlanes = 1,
							iDispRate = (uint)frameDelays[0],
							bfAttributes = ANI_ATTRIBUTES
						};

						WriteAniHeader(writer, aniHeader);

						// 写入rate块
						WriteRateChunk(writer, frameDelays);

						// 写入seq 块
						WriteSequenceChunk(writer, frameCount);

						// 写入fram块
						long framPosition = ms.Position;
						// The size is written as 0 for now and patched once all frames are known.
						WriteChunkHeader(writer, "LIST", 0);
						writer.Write(System.Text.Encoding.ASCII.GetBytes("fram"));

						for (int i = 0; i < frameCount; i++) {
							// Selecting a frame changes the shared Image, so each Bitmap copy has
							// to be taken right after its select.
							gif.SelectActiveFrame(System.Drawing.Imaging.FrameDimension.Time, i);

							using (System.Drawing.Bitmap originalBitmap = new System.Drawing.Bitmap(gif))
							using (System.Drawing.Bitmap resizedBitmap = ResizeBitmap(originalBitmap, 128, 128)) {
								// Each frame goes in its own "icon" chunk, whose size is patched
								// once the frame is written.
								long iconPosition = ms.Position;
								WriteChunkHeader(writer, "icon", 0);
								// Every frame is scaled into a 128x128 canvas. The hotspot is
								// written as given and is not scaled along with the frame.
								WriteCursorFrame(
									writer,
									resizedBitmap,
									hotspot);
								UpdateChunkSize(ms, iconPosition + 4, (uint)(ms.Length - iconPosition - 8));
							}
						}

						// 更新文件大小
						UpdateChunkSize(ms, 4, (uint)(ms.Length - 8));
						// framPosition points at the "LIST" id, so its size field sits 4 bytes
						// later. Example: LIST at 200 and stream length 5200 gives a size of 4992.
						UpdateChunkSize(ms, framPosition + 4, (uint)(ms.Length - framPosition - 8));

						// 保存文件
						System.IO.File.WriteAllBytes(aniPath, ms.ToArray());
					}
				}
			}
		}

		private static System.Drawing.Bitmap ResizeBitmap(System.Drawing.Bitmap originalBitmap, int width, int height) {
			System.Drawing.Bitmap resizedBitmap = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(resizedBitmap)) {
				// The smaller scale factor keeps the aspect ratio, and the leftover space is split
				// evenly. Example: a 64x32 source gives ratio 2, an image of 128x64, and yPos 32.
				float ratio = System.Math.Min((float)width / originalBitmap.Width, (float)height / originalBitmap.Height);
				int newWidth = (int)(originalBitmap.Width * ratio);
				int newHeight = (int)(originalBitmap.Height * ratio);
				int xPos = (width - newWidth) / 2;
				int yPos = (height - newHeight) / 2;
				graphics.DrawImage(originalBitmap, new System.Drawing.Rectangle(xPos, yPos, newWidth, newHeight));
			}
			return resizedBitmap;
		}

		private static void WriteCursorFrame(System.IO.BinaryWriter writer, System.Drawing.Bitmap bitmap, System.Drawing.Point hotspot) {
			// 确保位图在透明背景上
			using (System.Drawing.Bitmap transparentBitmap = new System.Drawing.Bitmap(bitmap.Width, bitmap.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)) {
				using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(transparentBitmap)) {
					g.Clear(System.Drawing.Color.Transparent);
					g.DrawImage(bitmap, 0, 0, bitmap.Width, bitmap.Height);
				}

				// cursor头
				writer.Write((ushort)0);                // reserved
				writer.Write(CURSOR_TYPE);              // type
				writer.Write((ushort)1);                // count

				// 图标信息
				writer.Write((byte)bitmap.Width);       // width
				writer.Write((byte)bitmap.Height);      // height
				writer.Write((byte)0);                  // color count
				writer.Write((byte)0);                  // reserved

				writer.Write((ushort)hotspot.X);        // hotspot x
				writer.Write((ushort)hotspot.Y);        // hotspot y

				// DIB头
				int maskSize = (((bitmap.Width + 31) / 32) * 4) * bitmap.Height;
				writer.Write(bitmap.Width * bitmap.Height * 4 + 40 + maskSize); // size, with the mask
				writer.Write(22);                       // offset
				writer.Write(40);                       // biSize
				writer.Write(bitmap.Width);             // width
				// The DIB height is doubled because the bitmap is followed by the AND mask of the
				// same height.
				writer.Write(bitmap.Height * 2);        // height (double for mask)
				writer.Write((ushort)1);                // planes
				writer.Write((ushort)32);               // bits per pixel
				writer.Write(0);                        // compression
				writer.Write(bitmap.Width * bitmap.Height * 4);
				writer.Write(0);                        // X pixels per meter
				writer.Write(0);                        // Y pixels per meter
				writer.Write(0);                        // colors used
				writer.Write(0);                        // important colors

				// 写入RGBA数据
				System.Drawing.Imaging.BitmapData data = transparentBitmap.LockBits(
					new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height),
					System.Drawing.Imaging.ImageLockMode.ReadOnly,
					System.Drawing.Imaging.PixelFormat.Format32bppArgb);

				byte[] bytes = new byte[Math.Abs(data.Stride) * data.Height];
				System.Runtime.InteropServices.Marshal.Copy(data.Scan0, bytes, 0, bytes.Length);
				transparentBitmap.UnlockBits(data);

				// 写入像素数据（从下往上）
				for (int y = bitmap.Height - 1; y >= 0; y--) {
					writer.Write(bytes, y * Math.Abs(data.Stride), bitmap.Width * 4);
				}

				// 写入掩码（全0）
				writer.Write(new byte[maskSize]);
			}
		}

		/// <summary>
		/// The nine 4-byte fields add up to exactly ANI_HEADER_SIZE (36), which is the size the
		/// chunk header declares.
		/// </summary>
		private static void WriteAniHeader(System.IO.BinaryWriter writer, AniHeader header) {
			WriteChunkHeader(writer, "anih", ANI_HEADER_SIZE);
			writer.Write(header.cbSize);
			writer.Write(header.nFrames);
			writer.Write(header.nSteps);
			writer.Write(header.iWidth);
			writer.Write(header.iHeight);
			writer.Write(header.iBitCount);
			writer.Write(header.nPlanes);
			writer.Write(header.iDispRate);
			writer.Write(header.bfAttributes);
		}

		private static void WriteRateChunk(System.IO.BinaryWriter writer, int[] frameDelays) {
			// The rate chunk holds one 4-byte value per frame, so its size is frameCount * 4.
			WriteChunkHeader(writer, "rate", frameDelays.Length * 4);
			foreach (int delay in frameDelays) {
				// A delay of 0 is raised to 1 so that no frame has a zero display time.
				writer.Write((uint)System.Math.Max(1, delay));
			}
		}

		private static void WriteSequenceChunk(System.IO.BinaryWriter writer, int frameCount) {
			// The chunk id must be exactly four ASCII bytes, which is why "seq " keeps its
			// trailing space.
			WriteChunkHeader(writer, "seq ", frameCount * 4);
			// Frames are played in file order, 0 to frameCount-1.
			for (uint i = 0; i < frameCount; i++) {
				writer.Write(i);
			}
		}

		private static void WriteChunkHeader(System.IO.BinaryWriter writer, string chunkId, int size) {
			writer.Write(System.Text.Encoding.ASCII.GetBytes(chunkId));
			writer.Write(size);
		}

		/// <summary>
		/// Restores the stream position after patching, so later writes still append at the end.
		/// </summary>
		private static void UpdateChunkSize(System.IO.MemoryStream ms, long position, uint size) {
			long currentPos = ms.Position;
			ms.Position = position;
			byte[] sizeBytes = System.BitConverter.GetBytes(size);
			ms.Write(sizeBytes, 0, sizeBytes.Length);
			ms.Position = currentPos;
		}

		private static int[] GetFrameDelays(System.Drawing.Image gif, int frameCount) {
			try {
				// Property 0x5100 holds one 4-byte delay per frame. A missing property or a short
				// value array throws here and falls back to the defaults below.
				System.Drawing.Imaging.PropertyItem item = gif.GetPropertyItem(0x5100);
				if (item == null || item.Value == null) {
					return CreateDefaultDelays(frameCount);
				}

				int[] delays = new int[frameCount];
				for (int i = 0; i < delays.Length; i++) {
					// GIF frame delays are stored in hundredths of a second, and the ANI rates
					// count jiffies (1/60 s), so each value is multiplied by 60/100, with 1 as
					// the floor. Example: a stored 10 becomes 6 jiffies.
					delays[i] = System.Math.Max(1, System.BitConverter.ToInt32(item.Value, i * 4) * 60 / 100);
				}
				return delays;
			}
			catch {
				return CreateDefaultDelays(frameCount);
			}
		}

		private static int[] CreateDefaultDelays(int frameCount) {
			int[] delays = new int[frameCount];
			for (int i = 0; i < delays.Length; i++) {
				delays[i] = DEFAULT_FRAME_DELAY;
			}
			return delays;
		}
	}

	/// <summary>
	/// Provides functionality to display visual click effects on the screen via a transparent overlay window.
	/// Supports customizable colors for left/right mouse button clicks, animation duration, and an optional
	/// center dot indicator.
	/// </summary>
	public class ScreenClickHighlighter : System.IDisposable {
		/// <summary>
		/// Represents a visual click effect (expanding ring) with transparency animation
		/// Fades out with opacity approaching 0 while expanding radius
		/// </summary>
		private class ClickEffect {
			public System.Drawing.Point Position { get; set; }
			public System.Drawing.Color Color { get; set; }
			public int MaxRadius { get; set; }
			public int Duration { get; set; }
			public int CurrentRadius { get; private set; }
			public bool IsComplete { get; private set; }

			private readonly System.DateTime _startTime;

			public ClickEffect(System.Drawing.Point position, System.Drawing.Color color, int maxRadius, int duration) {
				Position = position;
				Color = color;
				MaxRadius = maxRadius;
				Duration = duration;
				_startTime = System.DateTime.Now;
			}

			public void Update() {
				if (IsComplete) return;

				var elapsed = (System.DateTime.Now - _startTime).TotalMilliseconds;
				// progress is clamped to 1, so the eased value reaches exactly 1.0 and IsComplete
				// is set.
				double progress = System.Math.Min(elapsed / Duration, 1.0);
				progress = EaseOutCubic(progress); // Use ease-out cubic easing function

				CurrentRadius = (int)(MaxRadius * progress);
				IsComplete = progress >= 1.0;
			}

			public void Draw(System.Drawing.Graphics g, System.Drawing.Point relativePosition) {
				if (CurrentRadius <= 0) return;

				// Key: Completely transparent at animation end (alpha = 0)
				int alpha = (int)(Color.A * (1 - (double)CurrentRadius / MaxRadius));
				// Values below 30 are treated as zero to cut the faint tail at the end of the
				// fade.
				if (alpha < 30) alpha = 0; // Ensure completely transparent at end

				using (var brush = new System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(alpha, Color))) {
					using (var pen = new System.Drawing.Pen(System.Drawing.Color.FromArgb(alpha, Color), 4f)) {
						int diameter = CurrentRadius * 2;
						g.DrawEllipse(pen,
							relativePosition.X - CurrentRadius,
							relativePosition.Y - CurrentRadius,
							diameter, diameter);
					}
				}
			}

			private static double EaseOutCubic(double x) {
				// The curve is fast at the start and slow at the end. Example: x=0.5 gives 0.875.
				return 1 - System.Math.Pow(1 - x, 3);
			}
		}

		/// <summary>
		/// Layered Window implementation using Win32 API
		/// </summary>
		private class LayeredWindow : System.Windows.Forms.Form {
			public LayeredWindow() {
				this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
				this.ShowInTaskbar = false;
				this.TopMost = true;
				this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
				this.Size = new System.Drawing.Size(1, 1);
			}

			protected override System.Windows.Forms.CreateParams CreateParams {
				get {
					var cp = base.CreateParams;
					// The window is layered for per-pixel alpha, click-through so input passes to
					// the windows below, and it never takes focus.
					cp.ExStyle |= 0x08000000 | 0x00080000 | 0x00000020; // WS_EX_NOACTIVATE | WS_EX_LAYERED | WS_EX_TRANSPARENT
					return cp;
				}
			}

			public void SetBitmap(System.Drawing.Bitmap bitmap, byte opacity, int x, int y) {
				if (bitmap.PixelFormat != System.Drawing.Imaging.PixelFormat.Format32bppArgb)
					throw new System.ApplicationException("The bitmap must be 32ppp with alpha-channel.");

				var screenDc = Win32.GetDC(System.IntPtr.Zero);
				var memDc = Win32.CreateCompatibleDC(screenDc);
				System.IntPtr hBitmap = System.IntPtr.Zero;
				System.IntPtr oldBitmap = System.IntPtr.Zero;

				try {
					// GDI requires the HBITMAP to be selected out of memDc before it is deleted,
					// which is why the old object is put back first.
					hBitmap = bitmap.GetHbitmap(System.Drawing.Color.FromArgb(0));
					oldBitmap = Win32.SelectObject(memDc, hBitmap);

					var size = new Win32.Size(bitmap.Width, bitmap.Height);
					var pointSource = new Win32.Point(0, 0);
					var topPos = new Win32.Point(x, y);

					var blend = new Win32.BLENDFUNCTION {
						BlendOp = Win32.AC_SRC_OVER,
						BlendFlags = 0,
						SourceConstantAlpha = opacity,
						AlphaFormat = Win32.AC_SRC_ALPHA
					};

					// ULW_ALPHA with AC_SRC_ALPHA makes the bitmap's own alpha channel shape the
					// window. The position and size come from this call, not from the Form.
					Win32.UpdateLayeredWindow(Handle, screenDc, ref topPos, ref size,
						memDc, ref pointSource, 0, ref blend, Win32.ULW_ALPHA);
				}
				finally {
					Win32.ReleaseDC(System.IntPtr.Zero, screenDc);
					if (hBitmap != System.IntPtr.Zero) {
						Win32.SelectObject(memDc, oldBitmap);
						Win32.DeleteObject(hBitmap);
					}
					Win32.DeleteDC(memDc);
				}
			}
		}

		// --- Public Properties ---
		/// <summary>
		/// Gets or sets the color of the left-click effect
		/// Default is red (with 255 alpha)
		/// </summary>
		public System.Drawing.Color LmbEffectColor { get; set; }
		/// <summary>
		/// Gets or sets the color of the right-click effect
		/// Default is blue (with 255 alpha)
		/// </summary>
		public System.Drawing.Color RmbEffectColor { get; set; }
		/// <summary>
		/// Gets or sets the maximum radius of the click effect ring
		/// Default is 24 pixels
		/// </summary>
		public int MaxRadius { get; set; }
		/// <summary>
		/// Gets or sets the duration of the animation in milliseconds
		/// Default is 1500 ms
		/// </summary>
		public int DurationMs { get; set; }
		/// <summary>
		/// Gets or sets whether to display a solid center dot
		/// Default is false
		/// </summary>
		public bool ShowCenterDot { get; set; }
		/// <summary>
		/// Gets or sets the color of the center dot
		/// Default is white
		/// </summary>
		public System.Drawing.Color CenterDotColor { get; set; }
		/// <summary>
		/// Gets or sets the diameter of the center dot
		/// Default is 6 pixels
		/// </summary>
		public int CenterDotSize { get; set; }

		// --- Private Fields ---
		private readonly System.Windows.Forms.Timer _animationTimer; // Animation timer
		private readonly LayeredWindow _layeredWindow;               // Layered transparent window
		private ClickEffect _currentEffect;                          // Current active effect
		private bool _disposed;                                     // Dispose flag

		/// <summary>
		/// Constructor : Initializes the layered window, animation timer, and default properties.
		/// </summary>
		public ScreenClickHighlighter() {
			InitProps();

			_layeredWindow = new LayeredWindow();
			_layeredWindow.Show();

			// Timer fires at approximately 30 FPS
			_animationTimer = new System.Windows.Forms.Timer { Interval = 32 };
			_animationTimer.Tick += OnAnimationFrame;
			_animationTimer.Start();
		}

		/// <summary>
		/// Initializes default values for the highlighter instance's public properties.
		/// </summary>
		private void InitProps() {
			this.LmbEffectColor = System.Drawing.Color.FromArgb(255, System.Drawing.Color.Red);
			this.RmbEffectColor = System.Drawing.Color.FromArgb(255, System.Drawing.Color.Blue);
			this.MaxRadius = 24;
			this.DurationMs = 1500;
			this.ShowCenterDot = false;
			this.CenterDotColor = System.Drawing.Color.White;
			this.CenterDotSize = 6;
		}

		/// <summary>
		/// Adds a left-click effect at the specified location.
		/// </summary>
		/// <param name="location">Target location for the effect</param>
		public void AddLeftClickEffect(System.Drawing.Point location) {
			if (_disposed) return;
			AddClickEffect(location, LmbEffectColor);
		}

		/// <summary>
		/// Adds a right-click effect at the specified location.
		/// </summary>
		/// <param name="location">Target location for the effect</param>
		public void AddRightClickEffect(System.Drawing.Point location) {
			if (_disposed) return;
			AddClickEffect(location, RmbEffectColor);
		}

		/// <summary>
		/// Creates and starts a new visual click effect animation at the specified location with the given color.
		/// </summary>
		/// <param name="location">The screen coordinates where the click effect should be displayed.</param>
		/// <param name="color">The color to use for the click effect indicator.</param>
		private void AddClickEffect(System.Drawing.Point location, System.Drawing.Color color) {
			// Only one effect exists at a time, so a new click replaces any ring still animating.
			_currentEffect = new ClickEffect(location, color, MaxRadius, DurationMs);
			_animationTimer.Start();
		}

		/// <summary>
		/// Handles the animation frame update and rendering for the current click effect overlay.
		/// </summary>
		/// <param name="sender">The timer that triggered the frame update.</param>
		/// <param name="e">Event data for the animation frame update.</param>
		private void OnAnimationFrame(object sender, System.EventArgs e) {
			if (_currentEffect == null) {
				_animationTimer.Stop();
				return;
			}

			_currentEffect.Update();

			if (_currentEffect.IsComplete) {
				_currentEffect = null;
				_animationTimer.Stop();
			}

			// This still runs after the effect completes, so the next call clears the overlay with
			// an empty bitmap.
			UpdateWindow();
		}

		/// <summary>
		/// Renders the current frame's graphical overlay (including click effects and optional center dot) onto a bitmap,
		/// and updates the position and appearance of the layered window accordingly.
		/// </summary>
		private void UpdateWindow() {
			// The bitmap is sized to the full ring diameter and centred on the click, so the
			// window's offset is MaxRadius.
			int size = MaxRadius * 2;

			// Draw empty image
			if (_currentEffect == null) {
				// The empty bitmap is fully transparent, which hides the overlay while keeping it
				// near the pointer.
				using (var bitmap = new System.Drawing.Bitmap(size, size, System.Drawing.Imaging.PixelFormat.Format32bppArgb)) {
					var currentPos = System.Windows.Forms.Control.MousePosition;
					_layeredWindow.SetBitmap(bitmap, 255, currentPos.X - MaxRadius, currentPos.Y - MaxRadius);
				}
				return;
			}

			// Render effect
			using (var bitmap = new System.Drawing.Bitmap(size, size, System.Drawing.Imaging.PixelFormat.Format32bppArgb)) {
				using (var g = System.Drawing.Graphics.FromImage(bitmap)) {
					g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
					g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;
					g.Clear(System.Drawing.Color.Transparent);

					System.Drawing.Point center = new System.Drawing.Point(size / 2, size / 2);

					// 1. Draw click effect
					_currentEffect.Draw(g, center);

					// 2. Draw center dot
					if (ShowCenterDot) {
						using (var centerBrush = new System.Drawing.SolidBrush(CenterDotColor)) {
							int halfDot = CenterDotSize / 2;
							g.FillEllipse(centerBrush,
								center.X - halfDot, center.Y - halfDot,
								CenterDotSize, CenterDotSize);
						}
					}

					// 3. Update window
					System.Drawing.Point pos = _currentEffect.Position;
					_layeredWindow.SetBitmap(bitmap, 255, pos.X - MaxRadius, pos.Y - MaxRadius);
				}
			}
		}

		/// <summary>
		/// Disposes of all resources used by this instance, including timers and the layered window.
		/// </summary>
		public void Dispose() {
			if (_disposed) return;
			_disposed = true;

			_animationTimer.Stop();
			_animationTimer.Dispose();
			_layeredWindow.Dispose();
		}

	}

	public class UserMP {
		public string caption;
		public string iconPath5;
		public string iconPath6;
		public string iconPath7;
		public string iconPath8;
		public string audiPath;

		public string gifPath;
		public decimal gifLag;
		public decimal gifScale;
		public decimal gifOpacity;
		public decimal gifOffsetX;
		public decimal gifOffsetY;
		public decimal hotSpotX1;
		public decimal hotSpotY1;
		public decimal hotSpotX2;
		public decimal hotSpotY2;
		public decimal hotSpotX3;
		public decimal hotSpotY3;
		public decimal hotSpotX4;
		public decimal hotSpotY4;
		public int gifShowMethods;
	}
}
