#!/bin/sh
# Stand-in for the unit's AppStartup.bat (C: and D: app folders): starts the app.
"C:/Program Files/PortableFlowmeter/app/PortablePCApp.exe" &
