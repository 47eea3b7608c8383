/*
 * Defines the numbers and field layouts for talking to the encoder library. COMMANDS members
 * choose what read_encoder and write_encoder act on, and the smaller enums name values for
 * particular fields or commands. Register words that pack several fields are wrapped by
 * Bitfield_Base subclasses, whose properties read and write one field of the int at native by
 * shifting and masking. SuperUnion_Base subclasses expose the whole word as val next to one or two
 * such views. Nothing here allocates that int, so a pointer has to be placed in native before any
 * accessor reaches real data.
 */
namespace Velbetor
{
	public partial class Enclib
	{
		public enum DEFINTS
		{
			SPARE_INT,
			COUNTER_INT,
			ZERO_Z_INT,
			MARK_Z_INT,
			ZERO_Y_INT,
			MARK_Y_INT,
			ZERO_X_INT,
			MARK_X_INT,
		};
		/// <summary>
		/// Sources 2 through 6 carry the same numbers here and in PROBE_LATCH_SEL_TYPE, and 2 and 3
		/// also match TIMER_LATCH_SEL_TYPE; only 0 and 1 differ between the latch selectors.
		/// </summary>
		public enum MARK_LATCH_SEL_TYPE
		{
			MLS_MARKER_OCCUR,
			MLS_ZERO_OCCUR,
			MLS_PULSEGEN0_SYNCOCCUR,
			MLS_USEREVENT0_OCCUR,
			MLS_CHANNEL_DI0_OCCUR,
			MLS_AXISCOMP0_SYNCOCCUR,
			MLS_AXISCOMP1_SYNCOCCUR,
		};

		public enum PROBE_LATCH_SEL_TYPE
		{
			PLS_PROBE_OCCUR,
			PLS_READ_COUNTER,
			PLS_PULSEGEN0_SYNCOCCUR,
			PLS_USEREVENT0_OCCUR,
			PLS_CHANNEL_DI0_OCCUR,
			PLS_AXISCOMP0_SYNCOCCUR,
			PLS_AXISCOMP1_SYNCOCCUR,
		};

		/// <summary>
		/// POS = 1 and NEG = 0 match the single DIR bit of PULSEGEN_MODE_BITS_TYPE, so either value
		/// can be cast and assigned to DIR.
		/// </summary>
		public enum PULSEGEN_MODE_DIR_TYPE
		{
			PULSEGEN_MODE_DIR_POS = 1,
			PULSEGEN_MODE_DIR_NEG = 0,
		};

		public enum FOOTSWITCH
		{
			FOOTSWITCH_OFF,		// footswitch off 0
			FOOTSWITCH_AUTO,	// footswitch auto 1
		};

		public enum SOUND
		{
			PROBE_SOUND_OFF,	// sound off 0
			PROBE_SOUND_ON,		// sound on 1
		};

		public enum LEDS
		{
			PROBE_LED_OFF,	// led off 0
			PROBE_LED_ON,	// led on 1
			PROBE_LED_AUTO,	// auto 2
		};

		public enum TIMER_LATCH_SEL_TYPE
		{
			TLS_TIMER1_SYNCOCCUR,
			TLS_READ_COUNTER,
			TLS_PULSEGEN0_SYNCOCCUR,
			TLS_USEREVENT0_OCCUR,
		};

		public enum TIMESTAMPER_SEL_TYPE
		{
			TSTS_PROBE_OCCUR,
			TSTS_TIMER1_SYNCOCCUR,
			TSTS_USEREVENT0_OCCUR,
			TSTS_BOARD_DI0_OCCUR,
			TSTS_PULSEGEN0_SYNCOCCUR,
			TSTS_AXISCOMP0_SYNCOCCUR,
			TSTS_AXISCOMP1_SYNCOCCUR,
		};

		/// <summary>
		/// The short base type makes each command marshal as a 16-bit value in the imported calls.
		/// Explicit numbers open new blocks, such as 40 for axis values, 60 timer, 90 probe, 120
		/// pulse generator, 130 compare, 160 I/O and 180 buffer, and numbers in the gaps, like 17,
		/// 18, 138 or 186, are simply never assigned. The number goes to the native library
		/// unchanged, so renumbering or reordering a member changes which command is sent.
		/// </summary>
		public enum COMMANDS : short
		{
			VECTOR,
			NUM_AXES,
			NUM_TIMERS,
			NUM_INPUTS,
			NUM_DACS,
			NUM_OUTPUTS,
			NUM_COLLISIONS,
			NUM_BOARDS,
			CARD_TYPE,
			VERSION_NUM,
			CNT_16,
			ENCODER_MODE,
			AXIS_SIZE,
			ENCODER_TYPE,
			AXIS_INPUTS,
			AXIS_STATUS,
			AXIS_OUT_EN,
			NUM_CHANNELS_PER_BOARD = 19,
			MARK_16,
			MARK_INPUT,
			MARK_INT,
			MARK_FUNC,
			MARK_INT_VECT,
			MARK_INT_OCCUR,
			MARK_LATCH_SEL,
			MARK_OUT_EN,
			ZERO_INPUT = 30,
			ZERO_INT,
			ZERO_FUNC,
			ZERO_INT_VECT,
			ZERO_INT_OCCUR,
			AXIS_32 = 40,
			MARK_32,
			VEL_INST,
			VEL_FILT,
			ACCEL_INST,
			ACCEL_FILT,
			PROBE_32,
			ABSOLUTE_32,
			TIMER_32,
			OPTICAL_32,
			DIGITAL_INPUT,
			TIMER = 60,
			TIMER_INT,
			TIMER_INT_VECT,
			TIMER_INT_OCCUR,
			TIMER_LATCH_SEL,
			TIMER1_FUNC,
			TIMER_OUT_EN,
			CODED_MARKER_PHASE = 75,
			CODED_MARKER_PERIOD,
			CODED_MARKER_DELTA,
			PROBE_16 = 90,
			PROBE_INPUT,
			PROBE_INT,
			PROBE_FUNC,
			PROBE_INT_VECT,
			PROBE_INT_OCCUR,
			PROBE_SENSE,
			PROBE_LED,
			PROBE_SOUND,
			PROBE_FOOTSWITCH,
			PROBE_LATCH_SEL,
			PROBE_OUT_EN,
			TIMESTAMP_NOW = 110,
			TIMESTAMP_EVENT,
			TIMESTAMP_SEL,
			PULSEGEN0 = 120,
			PULSEGEN0_MODE,
			PULSEGEN0_EN,
			PULSEGEN0_OCCUR,
			PULSEGEN0_OUT_EN,
			PULSEGEN0_INT_VECT,
			PULSEGEN0_TIME,
			PULSEGEN0_SEQ_EN,
			PULSEGEN0_TIMEOUT,
			COMPARE0 = 130,
			COMPARE0_FUNC,
			COMPARE0_OCCUR,
			COMPARE0_OUT_EN,
			COMPARE0_INT_VECT,
			COMPARE1,
			COMPARE1_FUNC,
			COMPARE1_OCCUR,
			/// <summary>
			/// The explicit 139 leaves 138 unused, so USEREVENT0_OCCUR that follows is 140 and
			/// USEREVENT0_OUT_EN is 141.
			/// </summary>
			COMPARE1_INT_VECT = 139,
			USEREVENT0_OCCUR,
			USEREVENT0_OUT_EN,
			BOARD_INPUT_EN = 150,
			BOARD_INPUT_OCCUR,
			BOARD_INPUT_INT_VECT,
			AXIS_INPUT_EN = 155,
			AXIS_INPUT_OCCUR,
			AXIS_INPUT_INT_VECT,
			IO = 160,
			IO_DIR,
			IO_32 = 165,
			IO_32_DIR,
			/// <summary>
			/// BUF_CLK_CHANNEL through BUF_DATA_TYPE count on from here as 170 to 176.
			/// </summary>
			NUM_IOS = 169,
			BUF_CLK_CHANNEL,
			BUF_CLK_TYPE,
			BUF_CLK_DIV,
			BUF_NUM_DATA,
			BUF_DATA_INDEX,
			BUF_DATA_CHANNEL,
			BUF_DATA_TYPE,
			BUF_SIZE = 180,
			BUF_MODE,
			BUF_EN,
			BUF_FLUSH,
			BUF_STATUS,
			BUF_READ,
			/// <summary>
			/// BUF_READ is 185 and 186 is skipped; BUF_MAXDATA and NUM_BUFFERS follow as 188 and
			/// 189.
			/// </summary>
			BUF_MEMFREE = 187,
			BUF_MAXDATA,
			NUM_BUFFERS,
			NUM_LOSTCALLBACKS = 200,
			OPTICAL_LIGHT_LEVEL = 210,
			OPTICAL_INPUT = 211,
			OPTICAL_FUNC = 213,
			OPTICAL_INT_OCCUR = 215,
			/// <summary>
			/// OPTICAL_HYSTERESIS_LEVEL through OPTICAL_REF_NOM_LEVEL count on from here as 221 to
			/// 225.
			/// </summary>
			OPTICAL_TRIGGER_LEVEL = 220,
			OPTICAL_HYSTERESIS_LEVEL,
			OPTICAL_GAIN,
			OPTICAL_REF_LEVEL,
			OPTICAL_REF_GAIN,
			OPTICAL_REF_NOM_LEVEL,
			/// <summary>
			/// Names of the older encoder API that 003 and 021 use, on the registers of the same
			/// meaning; DIGITAL_FILTER (velocity/acceleration window in ms) and POINTER (a channel's
			/// address pointer) have none, so they take free numbers.
			/// </summary>
			CHC_POSITION = AXIS_32,
			/// <summary>
			/// C# lets several names share one value; when such a value is formatted with ToString,
			/// which of its names appears is not defined, so output may show AXIS_32 where FEEDBACK
			/// was written.
			/// </summary>
			FEEDBACK = AXIS_32,
			MARK = MARK_32,
			VELOCITY = VEL_FILT,
			ACCELERATION = ACCEL_FILT,
			CHC_PROBE = PROBE_32,
			PROBE = PROBE_32,
			IDX_PRB_MODE = PROBE_FUNC,
			PROBE_ENABLE = PROBE_FUNC,
			PROBE_MODE = PROBE_SENSE,
			/// <summary>
			/// 240 and 241 lie above every other command number here, the highest being 225, so
			/// they collide with none.
			/// </summary>
			DIGITAL_FILTER = 240,
			POINTER = 241,
		}
		// BUF_CLK_TYPE
		public enum BUF_CLK_TYPE
		{
			BUF_CLK_TIMER_OCCUR,
			BUF_CLK_PROBE_OCCUR,
			BUF_CLK_BOARD_DI0_OCCUR,
			BUF_CLK_USEREVENT0_OCCUR,
			/// <summary>
			/// The explicit 16 starts a second run after 0 to 3, so BUF_CLK_ZERO_OCCUR is 17 up to
			/// BUF_CLK_SSI_READ_COMPLETE_OCCUR at 22.
			/// </summary>
			BUF_CLK_MARKER_OCCUR=16,
			BUF_CLK_ZERO_OCCUR,
			BUF_CLK_PULSEGEN0_OCCUR,
			BUF_CLK_AXISCOMP0_OCCUR,
			BUF_CLK_AXISCOMP1_OCCUR,
			BUF_CLK_CHAN_DI0_OCCUR,
			BUF_CLK_SSI_READ_COMPLETE_OCCUR,
		};

		// BUF_DATA_TYPE
		public enum BUF_DATA_TYPE
		{
			BUF_DATA_BUFFER_CLOCK_COUNTER,
			BUF_DATA_TIMESTAMP_NOW,
			BUF_DATA_TIMESTAMP_EVENT,
			BUF_DATA_IO_32 = 3,
			BUF_DATA_TIMER_LATCH = 16,
			/// <summary>
			/// BUF_DATA_TIMER_LATCH and BUF_DATA_SSI_LATCH both equal 16, so the number alone does
			/// not tell them apart and ToString may give either name; MARKER_LATCH is fixed at 17,
			/// with PROBE_LATCH and AXIS_32 following as 18 and 19.
			/// </summary>
			BUF_DATA_SSI_LATCH = 16,
			BUF_DATA_MARKER_LATCH = 17,
			BUF_DATA_PROBE_LATCH,
			BUF_DATA_AXIS_32,
		};

		// BUF_MODE
		public enum BUF_MODE_LOG_TYPE
		{
			/// <summary>
			/// The values 0 and 1 fit the one-bit LOG field of BUF_MODE_TYPE_BITS.
			/// </summary>
			BUF_MODE_LOG_DISCARDNEWDATA,
			BUF_MODE_LOG_DISCARDOLDDATA,
		};

		public class BUF_MODE_TYPE_BITS : Bitfield_Base
		{
			/// <summary>
			/// LOG is bit 0 of the word at native. The getter returns 0 when native is null, and
			/// the setter then does nothing. Otherwise the setter clears bit 0 and ORs in value
			/// &amp; 1, so other bits keep their state and only the lowest bit of value counts:
			/// writing 3 stores 1.
			/// </summary>
			public unsafe int LOG
			{
				get { return native == null ? 0 : *(int*)native & 0x1; }
				set { if (native != null)
					{
						*(int*)native &= ~0x1;
						*(int*)native |= ((value) & 0x1);
					}
				}
			}
		}

		/// <summary>
		/// val and bits each go through their own pointer, so they show the same word only when
		/// bits.native holds the same address as native. Unlike the bit accessors, val has no null
		/// check, so native must point at a valid int before val is used.
		/// </summary>
		public class BUF_MODE_TYPE : SuperUnion_Base
		{
			public BUF_MODE_TYPE_BITS bits;
			unsafe void* getNative() { return native; }
			public unsafe int val
			{
				get { return *(int*)native; }
				set { *(int*)native = value; }
			}
		};

		/*******  PULSEGEN_MODE_TYPE  *******/
		public class PULSEGEN_MODE_BITS_TYPE : Bitfield_Base
		{
			public unsafe int DIR
			{
				get { return native == null ? 0 : (*(int*)native & 0x1); }
				set { if (native != null)
					{
						*(int*)native &= ~0x1;
						*(int*)native |= ((value) & 0x1);
					}
				}
			}
			/// <summary>
			/// For a word of 0b0101, writing BIDIR = 1 clears bit 1 (already clear) and ORs in 1
			/// &lt;&lt; 1, giving 0b0111; reading shifts right by 1 and masks with 1.
			/// </summary>
			public unsafe int BIDIR
			{
				get { return native == null ? 0 : (*(int*)native >> (1) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 1);
						*(int*)native |= ((value) & 0x1) << (1);
					}
				}
			}
			/// <summary>
			/// HWCTRL and DEGLCH repeat the pattern at bits 2 and 3, so the four flags fill bits 0
			/// to 3 and leave the rest of the word as it was.
			/// </summary>
			public unsafe int HWCTRL
			{
				get { return native == null ? 0 : (*(int*)native >> (2) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 2);
						*(int*)native |= ((value) & 0x1) << (2);
					}
				}
			}
			public unsafe int DEGLCH
			{
				get { return native == null ? 0 : (*(int*)native >> (3) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 3);
						*(int*)native |= ((value) & 0x1) << (3);
					}
				}
			}
		}

		/// <summary>
		/// Same shape as BUF_MODE_TYPE: val is the whole word, and bits reaches the four mode flags
		/// through a pointer that is set separately.
		/// </summary>
		public class PULSEGEN_MODE_TYPE : SuperUnion_Base
		{
			public PULSEGEN_MODE_BITS_TYPE bits;
			unsafe void* getNative() { return native; }
			public unsafe int val
			{
				get { return *(int*)native; }
				set { *(int*)native = value; }
			}
		};

		/*******  SSI modes  *******/
		public enum SSI_MODE_FREQ_TYPE
		{
			/// <summary>
			/// The values 0 to 5 fit the three bits of FREQ, the bits covered by MODE_FREQ_MASK
			/// 0x7.
			/// </summary>
			SSI_MODE_FREQ_2M50Hz,	// speed 0
			SSI_MODE_FREQ_1M25Hz,	// speed 1
			SSI_MODE_FREQ_625kHz,	// speed 2
			SSI_MODE_FREQ_313kHz,	// speed 3
			SSI_MODE_FREQ_156kHz,	// speed 4
			SSI_MODE_FREQ_78k1Hz,	// speed 5
		};
		/// <summary>
		/// Each mask covers one field of the SSI mode word: FREQ bits 0 to 2, OFFSET 8 to 11, CHECK
		/// 12 and 13, CODE 14, OUT 15, OPER 16 and 17, and LENGTH 24 to 29. These match the shifts
		/// in MODE_SSI_BITS_TYPE, whose OPER setter spans bits 16 to 18.
		/// </summary>
		public enum SSI_MASKS
		{
			MODE_FREQ_MASK = 0x0000_0007,		// SSI Speed
			MODE_OFFSET_MASK = 0x0000_0F00,	// SSI Offset

			MODE_CHECK_MASK = 0x0000_3000,	// Parity Even, Parity Odd, Power Fail
			MODE_CODE_MASK = 0x0000_4000,	// Binary Grey
			MODE_OUT_MASK = 0x0000_8000,	// Output Mask
			MODE_OPER_MASK = 0x0003_0000,	// OPER Mask (One Shot, Timed, Continuous)
			MODE_LENGTH_MASK = 0x3F00_0000,	// LENGTH Mask
		}
		/// <summary>
		/// Each adjust is the lowest bit of its mask, so a field value times its adjust puts the
		/// value in place: an offset of 3 gives 3 * 0x100 = 0x300, inside MODE_OFFSET_MASK 0xF00,
		/// and (word &amp; mask) / adjust reads it back. FREQ starts at bit 0 and needs no adjust.
		/// </summary>
		public enum SSI_ADJUSTS
		{
			MODE_OFFSET_ADJ = 0x0000_0100,
			MODE_CHECK_ADJ = 0x0000_1000,
			MODE_CODE_ADJ = 0x0000_4000,
			MODE_OUT_ADJ = 0x0000_8000,
			MODE_OPER_ADJ = 0x0001_0000,
			MODE_LENGTH_ADJ = 0x0100_0000,
		}
		// MODE_SSI_BITS_TYPE bits CHECK
		public enum SSI_MODE_CHECK_TYPE
		{
			/// <summary>
			/// Numbering starts at 1, so a CHECK field of 0 has no name here. These are the
			/// unshifted forms of SSI_CHECK: 2 * MODE_CHECK_ADJ = 0x2000 = MODE_PARITY_EVEN.
			/// </summary>
			SSI_MODE_CHECK_POWER_FAIL = 1,
			SSI_MODE_CHECK_PARITY_EVEN,
			SSI_MODE_CHECK_PARITY_ODD,
		};
		// MODE_SSI_BITS_TYPE bits CODE
		public enum SSI_MODE_CODE_TYPE
		{
			SSI_MODE_CODE_BINARY,
			SSI_MODE_CODE_GRAY,
		};
		// MODE_SSI_BITS_TYPE bits OPER
		public enum SSI_MODE_OPER_TYPE
		{
			SSI_MODE_OPER_ONESHOT,		// 0
			SSI_MODE_OPER_TIMED,		// 1
			SSI_MODE_OPER_CONTINUOUS,	// 2
			/// <summary>
			/// Shifted by 16, the value 4 sets bit 18, which the three-bit OPER setter writes but
			/// MODE_OPER_MASK 0x30000 does not cover.
			/// </summary>
			SSI_MODE_OPER_CHANNEL_DI0 = 4,	// 4
		};

		// MODE_TYPE
		public enum SSI_FREQUENCY
		{
			/// <summary>
			/// Same numbers 0 to 5 as SSI_MODE_FREQ_TYPE; since FREQ sits at bit 0, these are
			/// already in place in the mode word.
			/// </summary>
			MODE_FREQ_2M5Hz,
			MODE_FREQ_1M25Hz,
			MODE_FREQ_625kHz,
			MODE_FREQ_312kHz,
			MODE_FREQ_156kHz,
			MODE_FREQ_78kHz,
		};
		/// <summary>
		/// Unlike SSI_MODE_OPER_TYPE, these are already shifted into the word: TIMED = 1 *
		/// MODE_OPER_ADJ and CONTINUE = 2 * MODE_OPER_ADJ, so they can be ORed straight into val.
		/// </summary>
		public enum SSI_OPER
		{
			MODE_ONE_SHOT,
			MODE_TIMED = 0x0001_0000,
			MODE_CONTINUE = 0x0002_0000,
		};
		public enum SSI_CHECK
		{
			/// <summary>
			/// Pre-shifted CHECK values, from 1, 2 and 3 times MODE_CHECK_ADJ 0x1000.
			/// </summary>
			MODE_POWER_FAIL = 0x1000,
			MODE_PARITY_EVEN = 0x2000,
			MODE_PARITY_ODD = 0x3000,
		};
		public enum SSI_CODE
		{
			MODE_BINARY,
			/// <summary>
			/// GRAY equals MODE_CODE_MASK and MODE_CODE_ADJ, the single bit 14, while BINARY leaves
			/// that bit clear.
			/// </summary>
			MODE_GRAY = 0x0000_4000,
		};
		// MODE_INC_BITS_TYPE bits MODE
		public enum exMODES
		{
			/// <summary>
			/// 5, 8 and 9 all fit the four-bit MODE_BITS field of MODE_INC_BITS_TYPE; other numbers
			/// from 0 to 15 have no name here.
			/// </summary>
			QUADx4AB = 5,
			CNTAx2DIRB = 8,
			CNTADIRB = 9,
		};

		public class MODE_INC_BITS_TYPE : Bitfield_Base
		{
			/// <summary>
			/// A four-bit field at bits 0 to 3: writing 0x1D stores 0xD, because value is masked
			/// with 0xF before the OR.
			/// </summary>
			public unsafe int MODE_BITS
			{
				get { return native == null ? 0 : (*(int*)native & 0xF); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0xF);
						*(int*)native |= ((value) & 0xF);
					}
				}
			}
			/// <summary>
			/// INVA, INVB, INVM, INVZ and MSD are single bits 4 through 8, directly above
			/// MODE_BITS.
			/// </summary>
			public unsafe int INVA
			{
				get { return native == null ? 0 : (*(int*)native >> (4) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 4);
						*(int*)native |= ((value) & 0x1) << (4);
					}
				}
			}
			public unsafe int INVB
			{
				get { return native == null ? 0 : (*(int*)native >> (5) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 5);
						*(int*)native |= ((value) & 0x1) << (5);
					}
				}
			}
			public unsafe int INVM
			{
				get { return native == null ? 0 : (*(int*)native >> (6) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 6);
						*(int*)native |= ((value) & 0x1) << (6);
					}
				}
			}
			public unsafe int INVZ
			{
				get { return native == null ? 0 : (*(int*)native >> (7) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 7);
						*(int*)native |= ((value) & 0x1) << (7);
					}
				}
			}
			public unsafe int MSD
			{
				get { return native == null ? 0 : (*(int*)native >> (8) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 8);
						*(int*)native |= ((value) & 0x1) << (8);
					}
				}
			}
		}
		public class STATUS_INC_BITS_TYPE : Bitfield_Base
		{
			/// <summary>
			/// The four flags sit in bits 0 to 3. PWRF shares bit 0 with PWRF in
			/// STATUS_SSI_BITS_TYPE, so the same status word gives that flag under either view.
			/// </summary>
			public unsafe int PWRF
			{
				get { return native == null ? 0 : (*(int*)native & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~0x1;
						*(int*)native |= ((value) & 0x1);
					}
				}
			}
			public unsafe int QUADF
			{
				get { return native == null ? 0 : (*(int*)native >> (1) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 1);
						*(int*)native |= ((value) & 0x1) << (1);
					}
				}
			}
			public unsafe int DATAL
			{
				get { return native == null ? 0 : (*(int*)native >> (2) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 2);
						*(int*)native |= ((value) & 0x1) << (2);
					}
				}
			}
			public unsafe int DISCN
			{
				get { return native == null ? 0 : (*(int*)native >> (3) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 3);
						*(int*)native |= ((value) & 0x1) << (3);
					}
				}
			}
		}
		// STATUS_SSI_BITS_TYPE
		public class STATUS_SSI_BITS_TYPE : Bitfield_Base
		{
			public unsafe int PWRF
			{
				get { return native == null ? 0 : (*(int*)native & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~0x1;
						*(int*)native |= ((value) & 0x1);
					}
				}
			}
			/// <summary>
			/// PARF is bit 1, the same bit that QUADF occupies in STATUS_INC_BITS_TYPE.
			/// </summary>
			public unsafe int PARF
			{
				get { return native == null ? 0 : (*(int*)native >> (1) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 1);
						*(int*)native |= ((value) & 0x1) << (1);
					}
				}
			}
		}
		// INC_BITS_TYPE
		public class INC_BITS_TYPE : Bitfield_Base
		{
			/// <summary>
			/// A, B, M and Z take bits 0 to 3, and LIM0 and LIM1 take bits 4 and 5; each reads as 0
			/// or 1.
			/// </summary>
			public unsafe int A
			{
				get { return native == null ? 0 : (*(int*)native & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~0x1;
						*(int*)native |= ((value) & 0x1);
					}
				}
			}
			public unsafe int B
			{
				get { return native == null ? 0 : (*(int*)native >> (1) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 1);
						*(int*)native |= ((value) & 0x1) << (1);
					}
				}
			}
			public unsafe int M
			{
				get { return native == null ? 0 : (*(int*)native >> (2) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 2);
						*(int*)native |= ((value) & 0x1) << (2);
					}
				}
			}
			public unsafe int Z
			{
				get { return native == null ? 0 : (*(int*)native >> (3) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 3);
						*(int*)native |= ((value) & 0x1) << (3);
					}
				}
			}
			public unsafe int LIM0
			{
				get { return native == null ? 0 : (*(int*)native >> (4) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 4);
						*(int*)native |= ((value) & 0x1) << (4);
					}
				}
			}
			public unsafe int LIM1
			{
				get { return native == null ? 0 : (*(int*)native >> (5) & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 5);
						*(int*)native |= ((value) & 0x1) << (5);
					}
				}
			}
		}
		// SSI_BITS_TYPE
		public class SSI_BITS_TYPE : Bitfield_Base
		{
			public unsafe int DATA
			{
				// DATA is bit 0, the same bit that A reads in INC_BITS_TYPE.
				get { return native == null ? 0 : (*(int*)native & 0x1); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~0x1;
						*(int*)native |= ((value) & 0x1);
					}
				}
			}
		}
		// MODE_SSI_BITS_TYPE
		public class MODE_SSI_BITS_TYPE : Bitfield_Base
		{
			/// <summary>
			/// Three bits, 0 to 2, matching MODE_FREQ_MASK; writing 9 keeps 9 &amp; 7 = 1.
			/// </summary>
			public unsafe int FREQ
			{
				get { return native == null ? 0 : (*(int*)native & 0x7); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x7);
						*(int*)native |= ((value) & 0x7);
					}
				}
			}
			/// <summary>
			/// Four bits at 8 to 11: writing 0x12 stores (0x12 &amp; 0xF) &lt;&lt; 8 = 0x200, and
			/// the getter shifts right by 8 before masking, so it returns 2.
			/// </summary>
			public unsafe int OFFSET
			{
				get { return native == null ? 0 : ((*(int*)native >> 8 & 0xF)); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0xF << 8);
						*(int*)native |= ((value) & 0xF) << 8;
					}
				}
			}
			/// <summary>
			/// Two bits at 12 and 13; writing SSI_MODE_CHECK_TYPE values 1 to 3 sets the same word
			/// bits as the matching pre-shifted SSI_CHECK members.
			/// </summary>
			public unsafe int CHECK
			{
				get { return native == null ? 0 : ((*(int*)native >> 12 & 0x3)); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x3 << 12);
						*(int*)native |= ((value) & 0x3) << 12;
					}
				}
			}
			public unsafe int CODE
			{
				get { return native == null ? 0 : ((*(int*)native >> 14 & 0x1)); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 14);
						*(int*)native |= ((value) & 0x1) << 14;
					}
				}
			}
			public unsafe int OUTPUT
			{
				get { return native == null ? 0 : ((*(int*)native >> 15 & 0x1)); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 15);
						*(int*)native |= ((value) & 0x1) << 15;
					}
				}
			}
			/// <summary>
			/// OPER has no getter, so its value is read back through val, as (val &gt;&gt; 16)
			/// &amp; 7; the setter keeps three bits, 16 to 18.
			/// </summary>
			public unsafe int OPER
			{
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x7 << 16);
						*(int*)native |= ((value) & 0x7) << 16;
					}
				}
			}
			/// <summary>
			/// Bit 23, between OPER and LENGTH; SSI_MASKS has no member covering it.
			/// </summary>
			public unsafe int RCIE
			{
				get { return native == null ? 0 : ((*(int*)native >> 23 & 0x1)); }
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x1 << 23);
						*(int*)native |= ((value) & 0x1) << 23;
					}
				}
			}
			/// <summary>
			/// LENGTH also has no getter; it keeps six bits at 24 to 29, so lengths above 63 wrap:
			/// writing 70 stores 70 &amp; 0x3F = 6.
			/// </summary>
			public unsafe int LENGTH
			{
				set
				{
					if (native != null)
					{
						*(int*)native &= ~(0x3F << 24);
						*(int*)native |= ((value) & 0x3F) << 24;
					}
				}
			}
		}
		// MODE_TYPE
		public class MODE_TYPE : SuperUnion_Base
		{
			/// <summary>
			/// inc_bits and ssi_bits are two readings of one mode word. They and val see the same
			/// int only when their native pointers hold its address, and then a field written
			/// through one view changes what the other reads at those bits.
			/// </summary>
			public MODE_INC_BITS_TYPE inc_bits;
			public MODE_SSI_BITS_TYPE ssi_bits;
			unsafe void* getNative() { return native; }
			public unsafe int val
			{
				get { return *(int*)native; }
				set { *(int*)native = value; }
			}
		};
		// INPUTS_TYPE
		public class INPUTS_TYPE : SuperUnion_Base
		{
			/// <summary>
			/// Like MODE_TYPE, the two views and val share one word only through pointers to the
			/// same address; bit 0 reads as A in inc_bits and as DATA in ssi_bits.
			/// </summary>
			public INC_BITS_TYPE inc_bits;
			public SSI_BITS_TYPE ssi_bits;
			unsafe void* getNative() { return native; }
			public unsafe int val
			{
				get { return *(int*)native; }
				set { *(int*)native = value; }
			}
		};
		// STATUS_TYPE
		public class STATUS_TYPE : SuperUnion_Base
		{
			/// <summary>
			/// Bit 0 is PWRF in both views, while bit 1 reads as QUADF in inc_bits and as PARF in
			/// ssi_bits.
			/// </summary>
			public STATUS_INC_BITS_TYPE inc_bits;
			public STATUS_SSI_BITS_TYPE ssi_bits;
			unsafe void* getNative() { return native; }
			public unsafe int val
			{
				get { return *(int*)native; }
				set { *(int*)native = value; }
			}
		};
	}
}
