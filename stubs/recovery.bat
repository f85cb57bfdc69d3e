#!/bin/sh
# Stand-in for the unit's update/recovery script: prints its progress and ends.
for step in 1 2 3; do
    echo "Recovery step $step of 3"
    sleep 1
done
echo "Recovery complete"
