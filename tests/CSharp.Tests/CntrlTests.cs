/*
 * Calls Velbetor.Cntrl the way a program does. Open loads the axis and system configuration from
 * SystemRoot, opens the control, allocates one motion and registers and reports each axis. Move
 * builds one linear move parameter plus a block array and submits it. Event polls that motion for
 * its next event. Every test starts with Open, and the motion id in the `motion` field is shared
 * by each move and event call. When a call returns 0 for a refusal, Result reads the reason from
 * motion_result.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using Velbetor;
using Xunit;
using E = Velbetor.Cntrl.MOTION_ERROR_CODES;

namespace Cmm.Tests
{
    // 004 Velbetor.Cntrl's calls as a program makes them, on the cntrl32 stand-in (X, Y, Z = ids 1, 2, 3).
    public class CntrlTests
    {
        /// <summary>
        /// This is the motion id from allocate_motion_id, set by Open and used by Move and Event
        /// and by the path calls.
        /// </summary>
        ushort motion;

        void Open(int axes = 3, string axisCfg = null)
        {
            Environment.SetEnvironmentVariable("CNTRL32_TIME_SCALE", "50");
            string root = Environment.GetEnvironmentVariable("SystemRoot");
            // The load and open calls return nonzero on success. Passing axisCfg lets a test use
            // its own axis file instead of axis.cfg.
            Assert.NotEqual(0, Cntrl.load_axis_config(axisCfg ?? root + "\\axis.cfg"));
            Assert.NotEqual(0, Cntrl.load_system_config(root + "\\system.cfg"));
            Assert.NotEqual(0, Cntrl.open_control(ref Cntrl.NULL_SYSTEM_STATUS, ref Cntrl.NULL_SYSTEM_CONTROL));
            motion = (ushort)Cntrl.allocate_motion_id(16);
            var control = new Cntrl.MOTION_CONTROL();
            control.model.@override = 100;
            Cntrl.set_motion_control(motion, ref control);
            for (ushort i = 0; i < axes; i++)
            {
                var status = new Cntrl.REAL_AXIS_STATUS();
                var axisControl = new Cntrl.REAL_AXIS_CONTROL();
                // register_axis must return id i + 1, so channel 0 becomes X with id 1.
                // report_axis then adds that id to the motion.
                Assert.Equal((short)(i + 1), Cntrl.register_axis(i, ref status, ref axisControl));
                Cntrl.report_axis(motion, i, (ushort)(i + 1));
            }
        }

        /// <summary>One move of the axes given as (id, target) pairs; 0 if refused.</summary>
        short Move(ushort handle, Cntrl.MOVE_MODE_TYPES mode, Cntrl.PROBE_MODE_TYPES probe, params double[] idTarget)
        {
            // With a max_speed of 50, moving X from 0 to 100 takes the 2 s that the FIFO test
            // counts on.
            var param = new Cntrl.MOVE_PARAMETER { type = Cntrl.MOVE_PARAM_TYPES.LINEAR_MOVE_TYPE, mode = mode, handle = handle, max_speed = 50 };
            param.probe.mode = probe;
            // The array has one spare block after the pairs, left at default values. For example,
            // two pairs give three blocks.
            var blocks = new Cntrl.MOVE_BLOCK[idTarget.Length / 2 + 1];
            for (int k = 0; k < idTarget.Length / 2; k++)
            {
                blocks[k].id = (ushort)idTarget[2 * k];
                blocks[k].target = idTarget[2 * k + 1];
                blocks[k].transform = Cntrl.AXIS_TRANSFORM_TYPES.LINEAR;
            }
            // Passing the first element by ref hands the call the start of the whole contiguous
            // block array.
            return Cntrl.execute_move(motion, ref param, ref Cntrl.NULL_MOVE_SETTINGS, ref blocks[0]);
        }

        short To(ushort handle, params double[] idTarget) => Move(handle, Cntrl.MOVE_MODE_TYPES.MOVE_TO_TARGET, Cntrl.PROBE_MODE_TYPES.PROBE_OFF, idTarget);

        /// <summary>The motion's next event (at most 10 s away).</summary>
        Cntrl.EVENT_ITEM Event()
        {
            var item = new Cntrl.EVENT_ITEM();
            // This polls every 5 ms for up to 10 s. A nonzero return means item was filled.
            for (var until = DateTime.Now.AddSeconds(10); DateTime.Now < until; Thread.Sleep(5))
                if (Cntrl.get_motion_event(motion, ref item) != 0) return item;
            throw new TimeoutException("no motion event");
        }

        void Datum(params ushort[] ids)
        {
            // Each id is paired with target 0 and the move uses handle 100. For example, Datum(1,
            // 2) sends 1, 0, 2, 0.
            Assert.NotEqual(0, Move(100, Cntrl.MOVE_MODE_TYPES.DATUM_CYCLE, 0, ids.SelectMany(id => new double[] { id, 0 }).ToArray()));
            Assert.Equal(Cntrl.EVENT_RESULT.MOVE_COMPLETED_EVENT, Event().result);
        }

        static double Position(ushort id) => Cntrl.get_axis_status_by_id(id).actual_posn;
        /// <summary>
        /// motion_result holds the error code of the last refused call.
        /// </summary>
        static E Result() => (E)Cntrl.motion_result();

        [Fact]
        public void ConfigurationParametersComeFromTheFilesAndASetLimitStopsAMove()
        {
            Open();
            Datum(1);
            const ushort posLimit = (ushort)Cntrl.AXIS_CONFIG_PARAMETER_IDS.POS_LIMIT_PARAM;
            // The limit of 500 and the update rate of 1000 come from the configuration files
            // loaded in Open.
            Assert.Equal(500, Cntrl.get_axis_config_parameter(1, posLimit));
            Assert.Equal(1000, Cntrl.get_system_config_parameter((ushort)Cntrl.SYSTEM_CONFIG_PARAMETER_IDS.UPDATE_RATE_PARAM));
            // The test expects POS_LIMIT and DATUM_MODE to have different config types.
            Assert.NotEqual(Cntrl.get_axis_config_type(posLimit), Cntrl.get_axis_config_type((ushort)Cntrl.AXIS_CONFIG_PARAMETER_IDS.DATUM_MODE_PARAM));
            // Lowering X's positive limit to 50 makes the move to 60 refused with 0 and a software
            // overtravel result.
            Assert.Equal(E.motionOk, (E)Cntrl.set_axis_config_parameter(1, posLimit, 50));
            Assert.Equal(0, To(1, 1, 60));
            Assert.Equal(E.motionSoftwareOvertravelPosLimit, Result());
            // A maximum velocity of 0 is rejected with its own error code.
            Assert.Equal(E.motionIllegalMaxVelyConfig, (E)Cntrl.set_axis_config_parameter(1, (ushort)Cntrl.AXIS_CONFIG_PARAMETER_IDS.MAX_VELY_PARAM, 0));
        }

        [Fact]
        public void WordsAndModulesReadAndSetTheSameBits()
        {
            Open();
            // At power-on only Z (-40) is at or below its datum: input 2.
            Assert.Equal(4u, Cntrl.get_digital_inputw(1, 0));
            // Bit 2 of input word 0 is 4, and the same input reads 1 through the module call with
            // 2.
            Assert.Equal(1, Cntrl.get_digital_input_by_module(1, 0, 2));
            Assert.NotEqual(0, Cntrl.set_digital_outputw(1, 0, 0x0105));
            Assert.NotEqual(0, Cntrl.set_digital_output_by_module(1, 1, 7, 1));
            // The word write gives 0x0105 and the module call with 1, 7 adds 0x8000, giving
            // 0x8105. Module 1 is therefore the high byte of the word.
            Assert.Equal(0x8105u, Cntrl.get_digital_outputw(1, 0));
            // Module 1 bit 0 is word bit 8, which 0x0105 already set.
            Assert.Equal(1, Cntrl.get_digital_output_by_module(1, 1, 0));
            Assert.Equal(4, Cntrl.get_num_analog_outputs(3));
            Assert.Equal(0, Cntrl.set_analog_output(3, 4, 100));
            // This write with 3, 4 is refused with motionInvalidIoSystem, even though 4 analog
            // outputs are reported for 3.
            Assert.Equal(E.motionInvalidIoSystem, Result());
        }

        [Fact]
        public void WatchdogNotKickedStopsTheControllerUntilReset()
        {
            Open();
            Datum(1);
            // The watchdog period is set before it is enabled. With no kick after enabling, it
            // trips and the next event carries the trip error.
            Cntrl.set_system_config_parameter((ushort)Cntrl.SYSTEM_CONFIG_PARAMETER_IDS.APPLICATION_WATCHDOG_TIMER_PARAM, 1000);
            Assert.NotEqual(0, Cntrl.enable_application_watchdog());
            var error = Event();
            Assert.Equal(E.motionApplicationWatchdogTripped, (E)error.error);
            Assert.Equal(E.motionApplicationWatchdogTripped, (E)Cntrl.get_axis_status_by_id(1).error);
            // A kick returns 0 while the watchdog is tripped. Only after reset_control do kicks
            // succeed and the axis error clear.
            Assert.Equal(0, Cntrl.kick_application_watchdog());
            Assert.NotEqual(0, Cntrl.reset_control());
            Assert.NotEqual(0, Cntrl.kick_application_watchdog());
            Assert.Equal(0, Cntrl.get_axis_status_by_id(1).error);
            Cntrl.disable_application_watchdog();
        }

        [Fact]
        public void FifoLogsTheAxisWhileItMoves()
        {
            Open();
            Datum(1);
            // FIFO channel 0 logs X's actual position and channel 1 logs its actual velocity. The
            // records carry them as Data[0] and Data[1].
            Cntrl.configure_fifo(0, (ushort)Cntrl.SERVO_LOG_FIFO_TYPES.LOG_AXIS_ACTUAL_POSITION, 1);
            Cntrl.configure_fifo(1, (ushort)Cntrl.SERVO_LOG_FIFO_TYPES.LOG_AXIS_ACTUAL_VELOCITY, 1);
            // A record every 100 servo ticks (update_rate 1000: 0.1 s) while X runs 2 s to 100.
            Assert.NotEqual(0, Cntrl.enable_fifo((ushort)Cntrl.SERVO_LOG_FIFO_MODES.LOG_DISCARD_NEW_WHEN_FULL, 100));
            To(1, 1, 100);
            Event();
            Cntrl.disable_fifo();
            var records = new Cntrl.FIFO_DATA[1024];
            // The read returns the number of records it filled.
            int n = Cntrl.read_fifo_buffer(ref records, 1024);
            // Records with positive velocity are the ones taken while X was moving.
            var moving = records.Take(n).Where(r => r.Data[1] > 0).ToList();
            // 2 s of motion sampled every 0.1 s gives 20 records. 19 is allowed in case a sample
            // falls at an edge of the move.
            Assert.InRange(moving.Count, 19, 20);
            // Each moving sample shows the full max_speed of 50, so the move spends no logged time
            // ramping.
            Assert.All(moving, r => Assert.Equal(50, r.Data[1], 6));
            // 5 mm apart, give or take the 1 ms ticks of the sampling.
            Assert.All(moving.Zip(moving.Skip(1), (a, b) => b.Data[0] - a.Data[0]), d => Assert.InRange(d, 4.9, 5.1));
            // The last moving sample is taken within one 0.1 s step (5 mm) of the target 100.
            Assert.InRange(moving.Last().Data[0], 95, 100);
            // Reading again returns 0, so the first read emptied the buffer.
            Assert.Equal(0, Cntrl.read_fifo_buffer(ref records, 1024));
        }

        [Fact]
        public void EventItemRecordsTheAxesWhereTheProbeTriggers()
        {
            Open();
            Datum(1, 2, 3);
            ushort item = (ushort)Cntrl.allocate_event_item();
            Assert.NotEqual(0, Cntrl.enable_event_item(item));
            // The free record count for 3 is taken before the probe, so the check after it shows
            // exactly one record used.
            uint free = Cntrl.get_event_item_data_records_free(3);
            // Z goes down to -150 first so that the probing X move runs at the part's height.
            To(1, 3, -150);
            Event();
            // X toward 200 meets the part (X 150 to 250) at 150.
            Move(2, Cntrl.MOVE_MODE_TYPES.MOVE_TO_TARGET, Cntrl.PROBE_MODE_TYPES.PROBE_POINT, 1, 200);
            Assert.Equal(Cntrl.EVENT_RESULT.PROBE_OCCURRED_EVENT, Event().result);
            Assert.Equal(free - 1, Cntrl.get_event_item_data_records_free(3));
            var data = new Cntrl.EVENT_ITEM_DATA[2];
            // Room for 2 records is given, but only 1 is returned. data[1] stays untouched, with
            // count 0.
            Assert.Equal(1u, Cntrl.get_event_item_data_buffer(item, ref data, 2));
            Assert.Equal(3u, data[0].count);
            Assert.True(data[0].timestamp > 0);
            // The record holds X, Y and Z at the trigger, rounded to 3 decimals: X 150, Y 0, Z
            // -150.
            Assert.Equal(new[] { 150.0, 0, -150 }, data[0].event_data.Take(3).Select(v => Math.Round(v, 3)));
            Assert.Equal(0u, data[1].count);
        }

        [Fact]
        public void PathMovesWaitForCloseThenRunInTurn()
        {
            Open();
            Datum(1, 2);
            // Once the blended path is created, the following moves are queued instead of run.
            Assert.NotEqual(0, Cntrl.create_blended_path(motion, 2));
            To(1, 1, 50);
            To(2, 2, 30);
            // The path is not ready before close_path, and after 50 ms X is still at 0, so the
            // moves are held.
            Assert.Equal(0, Cntrl.path_ready(motion));
            Thread.Sleep(50);
            Assert.Equal(0, Position(1));
            Assert.NotEqual(0, Cntrl.close_path(motion));
            // After close_path the queued moves run in the order given, so handle 1 completes
            // before handle 2.
            Assert.Equal(1, Event().handle);
            Assert.Equal(2, Event().handle);
            Assert.Equal(new[] { 50.0, 30 }, new[] { Position(1), Position(2) });
            // The closed path no longer holds the moves queued after it.
            To(3, 1, 60);
            Assert.Equal(3, Event().handle);
            Assert.Equal(60, Position(1));
        }

        [Fact]
        public void ConnectedVirtualAxisFollowsItsSource()
        {
            // A fourth, virtual axis V (channel 3).
            string cfg = Path.Combine(Path.GetTempPath(), "CntrlTests.axis.cfg");
            // A copy of axis.cfg with V's settings added is written to the temp folder, so the
            // shared file stays unchanged.
            File.WriteAllText(cfg, File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("SystemRoot"), "axis.cfg"))
                + "V.channel = 3\nV.type = 8\nV.min = -1000\nV.max = 1000\nV.speed = 50\n");
            // Open(4, cfg) registers channel 3 as well, which gives V the id 4.
            Open(4, cfg);
            Datum(1);
            // V = 2 X + 10, preset there at once.
            var data = new double[18];
            data[0] = 2;
            // data[0] is the factor 2 on X and data[15] is the offset 10. With X at 20, V becomes
            // 2 * 20 + 10 = 50.
            data[15] = 10;
            var option = (ushort)(Cntrl.AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_OFFSET | Cntrl.AXIS_CONNECT_ATTRIBUTES.CONNECT_PRESET_DESTINATION);
            Assert.Equal(E.motionOk, (E)Cntrl.create_multi_axis_connection(0, option, new ushort[] { 1, 0, 0, 0, 0 }, new ushort[] { 4, 0, 0 }, data));
            To(1, 1, 20);
            Event();
            Assert.Equal(50, Position(4), 6);
            var to = new double[3];
            Assert.Equal(E.motionOk, (E)Cntrl.calculate_multi_axis_connection(0, option, new double[] { 3, 0, 0, 0, 0 }, to, data));
            // The calculate call moves nothing. For X 3 it gives 2 * 3 + 10 = 16.
            Assert.Equal(16, to[0]);
            Assert.NotEqual(0, Cntrl.delete_axis_connection(4));
            Assert.NotEqual(0, Cntrl.delete_virtual_axis(4));
            // Axis 1 is a real axis, so deleting it as a virtual axis fails with
            // motionInvalidAxisId.
            Assert.Equal(0, Cntrl.delete_virtual_axis(1));
            Assert.Equal(E.motionInvalidAxisId, Result());
        }

        [Fact]
        public void EnabledActionStopsTheControllerWhenItsInputComesOn()
        {
            Open();
            Assert.Equal(0, Cntrl.enable_joystick_map());
            // With no joystick detected, the joystick map cannot be enabled.
            Assert.Equal(E.motionNoJoystickDeviceDetected, Result());
            // Action 1 watches input 0: X at or below its datum.
            Assert.Equal(1, Cntrl.get_action_disable(1));
            Assert.NotEqual(0, Cntrl.set_action_disable(1, 0));
            // The datum brings X to its datum, which turns input 0 on. The move's completion event
            // comes first, then the emergency stop raised by action 1.
            Assert.NotEqual(0, Move(1, Cntrl.MOVE_MODE_TYPES.DATUM_CYCLE, 0, 1, 0));
            Assert.Equal(Cntrl.EVENT_RESULT.MOVE_COMPLETED_EVENT, Event().result);
            Assert.Equal(E.motionEmergencyStopActionId1, (E)Event().error);
            Assert.Equal(1, Cntrl.get_action_state(1));
            Assert.Equal(E.motionEmergencyStopActionId1, (E)Cntrl.get_axis_status_by_id(1).error);
        }

        [Fact]
        public void FindFocusStopsTheAxisAtThePartsBestFocus()
        {
            Open();
            Datum(1, 2, 3);
            // Cam motion must be opened before find_focus and closed at the end.
            Assert.NotEqual(0, Cntrl.open_cam_motion());
            // Over the part (X 200, Y 0), down 150 from Z 0: the part's top face (-100) is in best focus.
            To(1, 1, 200);
            Event();
            Assert.NotEqual(0, Cntrl.find_focus(motion, 7, 3, 25, 25, 150, 1, 0.9));
            var found = Event();
            Assert.Equal(Cntrl.EVENT_RESULT.CAM_MOTION_EVENT, found.result);
            // The event carries the handle 7 given to find_focus.
            Assert.Equal(7, found.handle);
            // axis[2] is Z. Its probe position and its actual position both stop at the top face,
            // -100.
            Assert.Equal(-100, found.axis[2].probe_posn, 6);
            Assert.Equal(-100, Position(3), 6);
            Cntrl.close_cam_motion();
        }
    }
}
