#!/usr/bin/env bash
# Starts the stand-in server and shows one VB widget in the WidgetHost: bash examples/WidgetHost/run.sh 005 [port]
cd "$(dirname "$0")/../.."
port=${2:-8790}
export MONO_IOMAP=all
mono stubs/Server/bin/Debug/net48/StandIn.Server.exe "$port" &
server=$!
trap 'kill $server' EXIT
sleep 1
mono examples/WidgetHost/bin/Debug/net48/WidgetHost.exe "$1" "http://127.0.0.1:$port/"
