-- EvviVik database: the rows a machine starts with. Run after Schema.sql on an empty database.
-- Six models, chosen by MachineSettings.ini Type (= MachineNumber, the RV value):
--   4  = RV.v600_2: no drills, pusher only, one controller.
--   6  = RV.v900_2_5: the notcher with its inputs and outputs on the Moxa; pusher, one controller.
--   10 = RV.v1100: drills (top, front, bottom heads), two controllers.
--   13 = RV.vRhinoStop_1: the stop machine; the pusher is a stop the operator cuts against. The
--        start gives it drills (an unlisted model), so it has model 10's axes and two controllers.
--   20 = RV.vNotcher: pusher, saw stroke, notch and saw outputs; the code runs it with drills, so
--        it has model 10's drill heads and two controllers too.
--   18 = RV.v1350: the miter saw (stroke, angle, saw motor) and the bevel saw (bevel stroke, angle and
--        drive); one Sigma7 controller, no drills.
-- Motor numbers: the pusher is motor 0 (MASTER_POSITION(0), MaxDim(0)); its min_dim is 0, where SET_HOME
-- sets its origin and the single-thread engine feeds each distance from. Axes routed to the second
-- controller (topx, topy, frontz, fronty, bottomx, bottomy) take 3, 4, 6, 7, 9, 10, the axis
-- numbers that controller maps to its slots 0..5; the other axes and the spindles go to the first
-- controller.
-- Inputs and outputs: numbers are 1-based, names as DefineSettings looks them up.

-- SystemSettings: one row per model.
INSERT INTO SystemSettings (MachineNumber, Mfg_Name, Main_Passkey, NetAddress, Demo, Metric, Conveyor_Enabled, PulseOil, Optimize, Inventory_Control, Drop_Tracking, Drops_First, Enable_Reporting, Print_Tags, Canibalize, Canibal_Max_Len, Canibal_Min_Yield, BackupDim, Tolerance, Jigtool, Saw_Kerf, SawDia, SawRPM, TotalTrim, LeadTrim, TrailTrim, PlungerOffset, PreDrillOffset, PreSawOffset, Saw_to_Drill, Saw_to_Eye, SAFE_ZONE, Drill_Safe_Zone, Mid_Roller_Zone, FenceOffset, Saw_to_Eye_Out, MeasureStock, ZONEADJUST1, ZONEADJUST2, ZONEADJUST3, ZONEADJUST4, ZONEADJUST5, ZONEADJUST6, extencoder, AskedEULA, SendData, CheckForUpdate)
VALUES (4, 'TEST', 0, '', 0, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 100, 0.9, 6, 0.005, 0, 0.125, 14, 3000, 1, 0.5, 0.5, 0, 0.5, 0.5, 0, 10, 12, 0, 0, 0, 10, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
GO

INSERT INTO SystemSettings (MachineNumber, Mfg_Name, Main_Passkey, NetAddress, Demo, Metric, Conveyor_Enabled, PulseOil, Optimize, Inventory_Control, Drop_Tracking, Drops_First, Enable_Reporting, Print_Tags, Canibalize, Canibal_Max_Len, Canibal_Min_Yield, BackupDim, Tolerance, Jigtool, Saw_Kerf, SawDia, SawRPM, TotalTrim, LeadTrim, TrailTrim, PlungerOffset, PreDrillOffset, PreSawOffset, Saw_to_Drill, Saw_to_Eye, SAFE_ZONE, Drill_Safe_Zone, Mid_Roller_Zone, FenceOffset, Saw_to_Eye_Out, MeasureStock, ZONEADJUST1, ZONEADJUST2, ZONEADJUST3, ZONEADJUST4, ZONEADJUST5, ZONEADJUST6, extencoder, AskedEULA, SendData, CheckForUpdate)
VALUES (10, 'TEST', 0, '', 0, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 100, 0.9, 6, 0.005, 0, 0.125, 14, 3000, 1, 0.5, 0.5, 0, 0.5, 0.5, 30, 10, 12, 20, 40, 0, 10, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
GO

INSERT INTO SystemSettings (MachineNumber, Mfg_Name, Main_Passkey, NetAddress, Demo, Metric, Conveyor_Enabled, PulseOil, Optimize, Inventory_Control, Drop_Tracking, Drops_First, Enable_Reporting, Print_Tags, Canibalize, Canibal_Max_Len, Canibal_Min_Yield, BackupDim, Tolerance, Jigtool, Saw_Kerf, SawDia, SawRPM, TotalTrim, LeadTrim, TrailTrim, PlungerOffset, PreDrillOffset, PreSawOffset, Saw_to_Drill, Saw_to_Eye, SAFE_ZONE, Drill_Safe_Zone, Mid_Roller_Zone, FenceOffset, Saw_to_Eye_Out, MeasureStock, ZONEADJUST1, ZONEADJUST2, ZONEADJUST3, ZONEADJUST4, ZONEADJUST5, ZONEADJUST6, extencoder, AskedEULA, SendData, CheckForUpdate)
VALUES (13, 'TEST', 0, '', 0, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 100, 0.9, 6, 0.005, 0, 0.125, 14, 3000, 1, 0.5, 0.5, 0, 0.5, 0.5, 0, 10, 12, 0, 0, 0, 10, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
GO

INSERT INTO SystemSettings (MachineNumber, Mfg_Name, Main_Passkey, NetAddress, Demo, Metric, Conveyor_Enabled, PulseOil, Optimize, Inventory_Control, Drop_Tracking, Drops_First, Enable_Reporting, Print_Tags, Canibalize, Canibal_Max_Len, Canibal_Min_Yield, BackupDim, Tolerance, Jigtool, Saw_Kerf, SawDia, SawRPM, TotalTrim, LeadTrim, TrailTrim, PlungerOffset, PreDrillOffset, PreSawOffset, Saw_to_Drill, Saw_to_Eye, SAFE_ZONE, Drill_Safe_Zone, Mid_Roller_Zone, FenceOffset, Saw_to_Eye_Out, MeasureStock, ZONEADJUST1, ZONEADJUST2, ZONEADJUST3, ZONEADJUST4, ZONEADJUST5, ZONEADJUST6, extencoder, AskedEULA, SendData, CheckForUpdate)
VALUES (20, 'TEST', 0, '', 0, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 100, 0.9, 6, 0.005, 0, 0.125, 14, 3000, 1, 0.5, 0.5, 0, 0.5, 0.5, 0, 10, 12, 0, 0, 0, 10, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
GO

INSERT INTO SystemSettings (MachineNumber, Mfg_Name, Main_Passkey, NetAddress, Demo, Metric, Conveyor_Enabled, PulseOil, Optimize, Inventory_Control, Drop_Tracking, Drops_First, Enable_Reporting, Print_Tags, Canibalize, Canibal_Max_Len, Canibal_Min_Yield, BackupDim, Tolerance, Jigtool, Saw_Kerf, SawDia, SawRPM, TotalTrim, LeadTrim, TrailTrim, PlungerOffset, PreDrillOffset, PreSawOffset, Saw_to_Drill, Saw_to_Eye, SAFE_ZONE, Drill_Safe_Zone, Mid_Roller_Zone, FenceOffset, Saw_to_Eye_Out, MeasureStock, ZONEADJUST1, ZONEADJUST2, ZONEADJUST3, ZONEADJUST4, ZONEADJUST5, ZONEADJUST6, extencoder, AskedEULA, SendData, CheckForUpdate)
VALUES (6, 'TEST', 0, '', 0, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 100, 0.9, 6, 0.005, 0, 0.125, 14, 3000, 1, 0.5, 0.5, 0, 0.5, 0.5, 0, 10, 12, 0, 0, 0, 10, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
GO

-- MotorSettings, model 4: the pusher.
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (4, 0, 'pusher', 0, 300, 100000, 40, 100, 100, 30, 5, 0, 1, 0.005, 0)
GO

-- MotorSettings, model 10: pusher, the three axes of each drill head, the three spindles.
-- The heads' along axes (topy, fronty, bottomy) have their tool index 0.75 into their 0 to 6 travel,
-- so a routed row reaches either side of it, and GroupFabs' 5.25 window past it.
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 0, 'pusher', 0, 300, 100000, 40, 100, 100, 30, 5, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 2, 'topz', 0, 8, 0, 10, 50, 100, 30, 1, 12, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 3, 'topx', 0, 10, 0, 10, 50, 100, 30, 1, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 4, 'topy', 0, 6, 0, 10, 50, 100, 30, 1, 0.75, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 5, 'frontx', 0, 8, 0, 10, 50, 100, 30, 1, 12, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 6, 'frontz', 0, 10, 0, 10, 50, 100, 30, 1, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 7, 'fronty', 0, 6, 0, 10, 50, 100, 30, 1, 0.75, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 8, 'bottomz', 0, 8, 0, 10, 50, 100, 30, 1, 12, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 9, 'bottomx', 0, 10, 0, 10, 50, 100, 30, 1, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 10, 'bottomy', 0, 6, 0, 10, 50, 100, 30, 1, 0.75, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 11, 'drill_top', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 12, 'drill_front', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (10, 13, 'drill_bottom', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO

-- MotorSettings, model 13 (stop): as model 10, the pusher and the drill axes and spindles that the
-- start and homing use for a model the start gives drills.
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 0, 'pusher', 0, 300, 100000, 40, 100, 100, 30, 5, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 2, 'topz', 0, 8, 0, 10, 50, 100, 30, 1, 12, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 3, 'topx', 0, 10, 0, 10, 50, 100, 30, 1, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 4, 'topy', 0, 6, 0, 10, 50, 100, 30, 1, 0.75, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 5, 'frontx', 0, 8, 0, 10, 50, 100, 30, 1, 12, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 6, 'frontz', 0, 10, 0, 10, 50, 100, 30, 1, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 7, 'fronty', 0, 6, 0, 10, 50, 100, 30, 1, 0.75, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 8, 'bottomz', 0, 8, 0, 10, 50, 100, 30, 1, 12, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 9, 'bottomx', 0, 10, 0, 10, 50, 100, 30, 1, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 10, 'bottomy', 0, 6, 0, 10, 50, 100, 30, 1, 0.75, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 11, 'drill_top', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 12, 'drill_front', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (13, 13, 'drill_bottom', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO

-- MotorSettings, model 20 (notcher): the pusher; the drill heads' axes and spindles, as model 10's,
-- which the code moves on a model it runs with drills (bHasDrills); the saw stroke, whose tool index
-- MANUAL CUTTING takes as the saw index on this model.
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 0, 'pusher', 0, 300, 100000, 40, 100, 100, 30, 5, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 2, 'topz', 0, 8, 0, 10, 50, 100, 30, 1, 12, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 3, 'topx', 0, 10, 0, 10, 50, 100, 30, 1, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 4, 'topy', 0, 6, 0, 10, 50, 100, 30, 1, 0.75, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 5, 'frontx', 0, 8, 0, 10, 50, 100, 30, 1, 12, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 6, 'frontz', 0, 10, 0, 10, 50, 100, 30, 1, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 7, 'fronty', 0, 6, 0, 10, 50, 100, 30, 1, 0.75, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 8, 'bottomz', 0, 8, 0, 10, 50, 100, 30, 1, 12, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 9, 'bottomx', 0, 10, 0, 10, 50, 100, 30, 1, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 10, 'bottomy', 0, 6, 0, 10, 50, 100, 30, 1, 0.75, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 11, 'drill_top', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 12, 'drill_front', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 13, 'drill_bottom', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (20, 14, 'stroke', 0, 10, 0, 10, 50, 100, 30, 1, 5, 1, 0.005, 0)
GO

-- MotorSettings, model 6 (RV.v900_2_5, the notcher on the Moxa): the pusher.
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (6, 0, 'pusher', 0, 300, 100000, 40, 100, 100, 30, 5, 0, 1, 0.005, 0)
GO

-- Inputs, models 4 and 10.
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 1, 'CONTINUE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 2, 'ADVANCE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 3, 'CONVEYOR', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 4, 'OIL_LOW', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 5, 'EYE FAB IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 6, 'EYE FAB OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 7, 'EYE_SAW_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 8, 'EYE_SAW_OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 9, 'SAW_DOWN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 10, 'SAW_LOW', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 11, 'SAW_MID', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 12, 'SAW_HIGH', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 13, 'EYE_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 14, 'EYE_OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (4, 15, 'MOTOR_ON', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 1, 'CONTINUE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 2, 'ADVANCE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 3, 'CONVEYOR', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 4, 'OIL_LOW', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 5, 'EYE FAB IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 6, 'EYE FAB OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 7, 'EYE_SAW_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 8, 'EYE_SAW_OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 9, 'SAW_DOWN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 10, 'SAW_LOW', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 11, 'SAW_MID', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 12, 'SAW_HIGH', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 13, 'EYE_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 14, 'EYE_OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (10, 15, 'MOTOR_ON', 0)
GO

-- Inputs, model 13: as model 4; the jobs wait on CONTINUE.
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 1, 'CONTINUE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 2, 'ADVANCE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 3, 'CONVEYOR', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 4, 'OIL_LOW', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 5, 'EYE FAB IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 6, 'EYE FAB OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 7, 'EYE_SAW_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 8, 'EYE_SAW_OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 9, 'SAW_DOWN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 10, 'SAW_LOW', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 11, 'SAW_MID', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 12, 'SAW_HIGH', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 13, 'EYE_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 14, 'EYE_OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (13, 15, 'MOTOR_ON', 0)
GO

-- Inputs, model 20: the eyes before and after the notch; the fab and saw eyes that homing clears on a
-- model with drills, and the saw's switches, numbered as on models 4 and 10.
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 1, 'CONTINUE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 2, 'ADVANCE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 3, 'EYE_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 4, 'EYE_OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 5, 'MOTOR_ON', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 6, 'EYE FAB IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 7, 'EYE FAB OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 8, 'EYE_SAW_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 9, 'SAW_DOWN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 10, 'SAW_LOW', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 11, 'SAW_MID', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 12, 'SAW_HIGH', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (20, 13, 'EYE_SAW_OUT', 0)
GO

-- Inputs, model 6, on the Moxa: the eyes before and after the notch, and the saw eyes homing clears.
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (6, 1, 'CONTINUE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (6, 2, 'ADVANCE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (6, 3, 'EYE_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (6, 4, 'EYE_OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (6, 5, 'EYE_SAW_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (6, 6, 'EYE_SAW_OUT', 0)
GO

-- Outputs, model 4.
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 1, 'SAW_EXTEND', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 2, 'CLAMP_SAW', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 3, 'ROLL_S_IN', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 4, 'ROLL_S_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 5, 'DUST', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 6, 'OIL_SAW', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 7, 'CONV_LIFT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 8, 'YELLOW_LIGHT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 9, 'GREEN_LIGHT', 0)
GO
-- The saw out and in that the single-thread engine fires (Multi Threading off), as models 6 and 20
-- have them; numbered on from the others, as IO TESTING lists the outputs by their order.
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 10, 'SAW_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (4, 11, 'SAW_IN', 0)
GO

-- Outputs, model 10: adds the fab clamps and rollers, the head oilers and the plunger.
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 1, 'SAW_EXTEND', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 2, 'CLAMP_F_IN', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 3, 'CLAMP_F_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 4, 'CLAMP_SAW', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 5, 'ROLL_F_IN', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 6, 'ROLL_F_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 7, 'ROLL_S_IN', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 8, 'ROLL_S_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 9, 'DUST', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 10, 'OIL_SAW', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 11, 'OIL TOP', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 12, 'OIL FRONT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 13, 'OIL BOTTOM', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 14, 'PLUNGER', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 15, 'CONV_LIFT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 16, 'YELLOW_LIGHT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 17, 'GREEN_LIGHT', 0)
GO
-- The saw out and in, as on model 4.
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 18, 'SAW_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (10, 19, 'SAW_IN', 0)
GO

-- Outputs, model 13: as model 4.
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (13, 1, 'SAW_EXTEND', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (13, 2, 'CLAMP_SAW', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (13, 3, 'ROLL_S_IN', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (13, 4, 'ROLL_S_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (13, 5, 'DUST', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (13, 6, 'OIL_SAW', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (13, 7, 'CONV_LIFT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (13, 8, 'YELLOW_LIGHT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (13, 9, 'GREEN_LIGHT', 0)
GO

-- Outputs, model 20: SAW_EXTEND, which RunUpcutSaw switches to cut, on output 1 as on models 4 and 10
-- (the saw's switches, inputs 9 to 12, follow it); the saw in and out; the notch.
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (20, 1, 'SAW_EXTEND', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (20, 2, 'SAW_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (20, 3, 'SAW_IN', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (20, 4, 'NOTCH', 0)
GO

-- Outputs, model 6, on the Moxa: the notch and the saw in and out.
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (6, 1, 'NOTCH', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (6, 2, 'SAW_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (6, 3, 'SAW_IN', 0)
GO

-- Model 18 (RV.v1350): its own block. One Sigma7 controller: the motor numbers give each axis a
-- slot of its own (3, 4 and 9 would share the slots of 0, 2 and 5).
INSERT INTO SystemSettings (MachineNumber, Mfg_Name, Main_Passkey, NetAddress, Demo, Metric, Conveyor_Enabled, PulseOil, Optimize, Inventory_Control, Drop_Tracking, Drops_First, Enable_Reporting, Print_Tags, Canibalize, Canibal_Max_Len, Canibal_Min_Yield, BackupDim, Tolerance, Jigtool, Saw_Kerf, SawDia, SawRPM, TotalTrim, LeadTrim, TrailTrim, PlungerOffset, PreDrillOffset, PreSawOffset, Saw_to_Drill, Saw_to_Eye, SAFE_ZONE, Drill_Safe_Zone, Mid_Roller_Zone, FenceOffset, Saw_to_Eye_Out, MeasureStock, ZONEADJUST1, ZONEADJUST2, ZONEADJUST3, ZONEADJUST4, ZONEADJUST5, ZONEADJUST6, extencoder, AskedEULA, SendData, CheckForUpdate)
VALUES (18, 'TEST', 0, '', 0, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 100, 0.9, 6, 0.005, 0, 0.125, 14, 3000, 1, 0.5, 0.5, 0, 0.5, 0.5, 0, 10, 12, 0, 0, 0, 10, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
GO

-- MotorSettings, model 18: the pusher; the miter saw's stroke, angle (parked at 90) and saw motor
-- (jogged at Saw_Hertz); the bevel saw's stroke (tool index: the full stroke that GetBevelStrokePos
-- counts back from), angle (0-360 degrees, 90 square) and drive (jogged at RPM / 60).
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (18, 0, 'pusher', 0, 300, 100000, 40, 100, 100, 30, 5, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (18, 2, 'stroke', 0, 10, 0, 10, 50, 100, 30, 1, 5, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (18, 5, 'angle', 45, 135, 0, 30, 50, 100, 30, 5, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (18, 8, 'saw_motor', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (18, 11, 'bevelstroke', 0, 24, 0, 10, 50, 100, 30, 1, 20, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (18, 12, 'bevelangle', 0, 360, 0, 30, 50, 100, 30, 5, 0, 1, 0.005, 0)
GO
INSERT INTO MotorSettings (MachineNumber, motor_number, motor_name, min_dim, max_dim, calibration, move_velocity, acceleration, torque_limit, home_torque, home_velocity, tool_index, motor_direction, Tolerance, YOffset)
VALUES (18, 13, 'beveldrive', 0, 0, 0, 0, 50, 100, 0, 0, 0, 1, 0.005, 0)
GO

-- Inputs, model 18: as model 4's eyes and buttons, numbered on without gaps, since the program reads
-- inputs 0 .. the row count; the saw motors report their speed.
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (18, 1, 'CONTINUE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (18, 2, 'ADVANCE', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (18, 3, 'EYE_SAW_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (18, 4, 'EYE_SAW_OUT', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (18, 5, 'EYE_IN', 0)
GO
INSERT INTO Inputs (MachineNumber, InputNumber, InputName, State) VALUES (18, 6, 'EYE_OUT', 0)
GO

-- Outputs, model 18: the saw clamps and rollers, the miter and bevel blow-offs and oilers.
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 1, 'CLAMP_SAW_IN', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 2, 'CLAMP_SAW_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 3, 'ROLL_S_IN', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 4, 'ROLL_S_OUT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 5, 'DUST', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 6, 'BLOW OFF MITER', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 7, 'BLOW OFF BEVEL', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 8, 'OIL_SAW', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 9, 'OIL_BEVEL', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 10, 'YELLOW_LIGHT', 0)
GO
INSERT INTO Outputs (MachineNumber, OutputNumber, OutputName, State) VALUES (18, 11, 'GREEN_LIGHT', 0)
GO

-- MergeInfo: comma-separated .csv job files, the same columns as the built-in default
-- (1 order, 2 part, 3 finish, 4 quantity, 5 length, 7 remarks, 8 bin, 10 machine; no batch).
INSERT INTO MergeInfo (FileExtension, F_Delimiter, F_Order, F_Name, F_Finish, F_Quantity, F_Length, F_Bin, F_Remarks, F_Batch, F_Machine)
VALUES ('.csv', ',', 1, 2, 3, 4, 5, 8, 7, 0, 10)
GO

-- Parts and the stock to cut them from.
INSERT INTO Extrusion (PART_NAME, DIENAME, HEIGHT, DEPTH, IPLANETOP, IPLANEFRONT, LeadTrim, TrailTrim, StrokeSpeed, Saw_kerf, Offset, OIL)
VALUES ('TEST-100', 'TEST-100', 3.25, 2, 0, 0, 0.5, 0.5, 0, 0.125, 0, 0)
GO
INSERT INTO Extrusion (PART_NAME, DIENAME, HEIGHT, DEPTH, IPLANETOP, IPLANEFRONT, LeadTrim, TrailTrim, StrokeSpeed, Saw_kerf, Offset, OIL)
VALUES ('TEST-200', 'TEST-200', 2.5, 1.5, 0, 0, 0.5, 0.5, 0, 0.125, 0, 0)
GO
INSERT INTO Stock (PARTNAME, FINISH, LENGTH, QTY, RACKNAME, BINNO) VALUES ('TEST-100', 'WHITE', 288, 50, 'A', 1)
GO
INSERT INTO Stock (PARTNAME, FINISH, LENGTH, QTY, RACKNAME, BINNO) VALUES ('TEST-200', 'WHITE', 288, 50, 'A', 2)
GO

-- Tools for the drill heads. ChuckLibrary2 holds the two chucks the program names; it adds
-- IsDefault itself and picks the default chuck. StepFeed is the feed the heads rout at, CSAngle
-- the angle a countersink (CTSK) is cut with.
INSERT INTO DrillLib (DrillName, DrillLen, DrillDia, DrillFeed, DrillRPM, StepLength, StepDia, StepFeed, StepRPM, CSAngle, CSOffset, Image, Collet, OILPPM)
VALUES ('DRILL-0.250', 3, 0.25, 10, 12000, 0, 0, 0.5, 0, 90, 0, '', 'ER20', 0)
GO
INSERT INTO DrillLib (DrillName, DrillLen, DrillDia, DrillFeed, DrillRPM, StepLength, StepDia, StepFeed, StepRPM, CSAngle, CSOffset, Image, Collet, OILPPM)
VALUES ('DRILL-0.375', 3.5, 0.375, 8, 10000, 0, 0, 0.5, 0, 90, 0, '', 'ER20', 0)
GO
INSERT INTO ChuckLibrary2 (ChuckName, ChuckType, ColletSize, Dimension1, Dimension2, Dimension3) VALUES ('HSK4001', 'CIRCLE', 'ER20', 1.575, 2.5, 0)
GO
INSERT INTO ChuckLibrary2 (ChuckName, ChuckType, ColletSize, Dimension1, Dimension2, Dimension3) VALUES ('HSK3201', 'CIRCLE', 'ER16', 1.26, 2, 0)
GO
