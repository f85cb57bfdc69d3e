#!/bin/sh
# Stand-in for the unit's DashStartup.bat: starts the administration dashboard.
"C:/Program Files/PortableFlowmeter/dash/DXNDashboard.exe" &
