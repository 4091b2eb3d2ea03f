#!/usr/bin/env bash
# Starts the stand-in server and shows 001's side panel in the BarTradeHost:
# bash examples/BarTradeHost/run.sh [port] [user password]
cd "$(dirname "$0")/../.."
port=${1:-8790}
export MONO_IOMAP=all
mono stubs/Server/bin/Debug/net48/StandIn.Server.exe "$port" &
server=$!
trap 'kill $server' EXIT
sleep 1
mono examples/BarTradeHost/bin/Debug/net48/BarTradeHost.exe "http://127.0.0.1:$port/" "${@:2}"
